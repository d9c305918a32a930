#!/usr/bin/env bash
# Builds the program and its tests, makes a fresh test database (enterprise_test, and its
# mobile-app database enterprise_test_movil: db/ensure.sh), starts
# Xvfb where there is no display, and runs every test under Mono (ENTERPRISE_TEST_DB names
# another test database).
set -euo pipefail
cd "$(dirname "$0")"
db=${ENTERPRISE_TEST_DB:-enterprise_test}
bash db/ensure.sh "$db" --fresh
dotnet build tests/base.Tests/base.Tests.vbproj -v:q -nologo
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || (Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &)
  sleep 2
fi
export MONO_IOMAP=all ENTERPRISE_TEST_DB="$db"
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
export HOME=$(mktemp -d)
mkdir -p "$HOME/Desktop"
LC_ALL=es_AR.UTF-8 timeout 1800 mono "$runner" tests/base.Tests/bin/Debug/net48/base.Tests.dll -parallel none -noshadow | tee "$HOME/xunit.out"
summary=$(grep -E 'Total: [0-9]+' "$HOME/xunit.out" | tail -1)
failed=$(( $(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/') + $(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/') ))
total=$(echo "$summary" | sed -E 's/.*Total: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" = "0" ]
