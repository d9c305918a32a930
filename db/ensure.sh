#!/usr/bin/env bash
# Starts MariaDB on this machine where it is not running and makes the database DB
# (default: enterprise) from db/schema.sql and db/seed.sql where it is missing, and beside it
# the mobile app's database DB_movil from db/movil.sql (the new DB's BD_MOVIL_NOMBRE points at
# it); with --fresh both are made anew. The program connects as enterprise/enterprise, the
# mobile export as movil_ws/movil_clave.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
db=${1:-enterprise}
fresh=${2:-}
if ! mysqladmin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null 2>&1 || (mysqld_safe >/dev/null 2>&1 &)
  for _ in $(seq 1 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -e "CREATE USER IF NOT EXISTS 'enterprise'@'127.0.0.1' IDENTIFIED BY 'enterprise';
          CREATE USER IF NOT EXISTS 'enterprise'@'localhost' IDENTIFIED BY 'enterprise';
          CREATE USER IF NOT EXISTS 'movil_ws'@'127.0.0.1' IDENTIFIED BY 'movil_clave';
          CREATE USER IF NOT EXISTS 'movil_ws'@'localhost' IDENTIFIED BY 'movil_clave';"
movil="${db}_movil"
[ "$fresh" = "--fresh" ] && mysql -e "DROP DATABASE IF EXISTS \`$db\`; DROP DATABASE IF EXISTS \`$movil\`"
if ! mysql -e "USE \`$movil\`" 2>/dev/null; then
  mysql -e "CREATE DATABASE \`$movil\` CHARACTER SET utf8mb4"
  mysql "$movil" < "$here/movil.sql"
fi
if ! mysql -e "USE \`$db\`" 2>/dev/null; then
  mysql -e "CREATE DATABASE \`$db\` CHARACTER SET utf8mb4"
  mysql "$db" < "$here/schema.sql"
  mysql "$db" < "$here/seed.sql"
  mysql "$db" -e "UPDATE parametro SET valor = '$movil' WHERE nombre = 'BD_MOVIL_NOMBRE'"
fi
mysql -e "GRANT ALL ON \`$db\`.* TO 'enterprise'@'127.0.0.1'; GRANT ALL ON \`$db\`.* TO 'enterprise'@'localhost';"
mysql -e "GRANT ALL ON \`$movil\`.* TO 'movil_ws'@'127.0.0.1'; GRANT ALL ON \`$movil\`.* TO 'movil_ws'@'localhost';"
