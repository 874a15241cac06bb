#!/usr/bin/env bash
# Drops and recreates the suite's databases from db/<database>.sql, then loads db/seed.sql, on the
# MariaDB server at $GNX_HOST (default 127.0.0.1) with the test account gartanix, and signs the seeded
# product codes (db/SeedSign, from the build in bin/).
set -eu
HOST=${GNX_HOST:-127.0.0.1}
DIR=$(cd "$(dirname "$0")" && pwd)
db() { mariadb --protocol=tcp -h"$HOST" -ugartanix -pgartanix --default-character-set=utf8mb4 "$@"; }
for name in garnero_athina garnero_sales garnero_applications mylesson_ldb mylesson_ldb_backstage mylesson_schemas; do
  db -e "DROP DATABASE IF EXISTS \`$name\`"
  db < "$DIR/$name.sql"
done
db < "$DIR/seed.sql"
# The seeded product codes' dates are relative to this load: they are signed now, by the built suite's code.
mono "$DIR/../bin/SeedSign.exe" "$HOST" gartanix gartanix 1400 1401
