#!/usr/bin/env bash
# Drops and recreates the suite's databases from db/<database>.sql, then loads db/seed.sql, on the
# MariaDB server at $GNX_HOST (default 127.0.0.1) with the test account gartanix.
set -eu
HOST=${GNX_HOST:-127.0.0.1}
DIR=$(cd "$(dirname "$0")" && pwd)
db() { mariadb --protocol=tcp -h"$HOST" -ugartanix -pgartanix --default-character-set=utf8mb4 "$@"; }
for name in garnero_athina garnero_sales garnero_applications mylesson_ldb mylesson_ldb_backstage mylesson_schemas; do
  db -e "DROP DATABASE IF EXISTS \`$name\`"
  db < "$DIR/$name.sql"
done
db < "$DIR/seed.sql"
