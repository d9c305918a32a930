#!/usr/bin/env bash
# Starts MariaDB on this machine where it is not running and makes the database DB
# (default: enterprise) from db/schema.sql and db/seed.sql where it is missing; with
# --fresh the database is made anew. The program connects as enterprise/enterprise.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
db=${1:-enterprise}
fresh=${2:-}
if ! mysqladmin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null 2>&1 || (mysqld_safe >/dev/null 2>&1 &)
  for _ in $(seq 1 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -e "CREATE USER IF NOT EXISTS 'enterprise'@'127.0.0.1' IDENTIFIED BY 'enterprise';
          CREATE USER IF NOT EXISTS 'enterprise'@'localhost' IDENTIFIED BY 'enterprise';"
[ "$fresh" = "--fresh" ] && mysql -e "DROP DATABASE IF EXISTS \`$db\`"
if ! mysql -e "USE \`$db\`" 2>/dev/null; then
  mysql -e "CREATE DATABASE \`$db\` CHARACTER SET utf8mb4"
  mysql "$db" < "$here/schema.sql"
  mysql "$db" < "$here/seed.sql"
fi
mysql -e "GRANT ALL ON \`$db\`.* TO 'enterprise'@'127.0.0.1'; GRANT ALL ON \`$db\`.* TO 'enterprise'@'localhost';"
