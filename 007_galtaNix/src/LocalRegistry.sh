#!/usr/bin/env bash
# Writes the Global Manager's registry key HKCU\Software\GartaNix\1 (UsersApps.ApplicationsGlobal), the
# values that galtaNix.AppData reads, into Mono's registry under $HOME/.mono/registry, replacing the key:
# AppPath is the folder of the programs and of conn_gm.db (default: the root bin/), LocalMYSQLConn=gartanix
# keeps AppData from downloading conn_gm.db, VersionInstalled is the version folder of db/seed.sql's
# tblApplications row (no update due), and the essentials and data folders sit under AppPath.
set -eu
APP=${1:-$(cd "$(dirname "$0")/../../bin" && pwd)}
KEY=$HOME/.mono/registry/CurrentUser/software/gartanix/1
mkdir -p "$KEY" "$APP/Essentials" "$APP/Data"
{
  echo "<values>"
  for v in "AppPath=$APP" LocalMYSQLConn=gartanix VersionInstalled=/GlobalManager/0.0.0.0 \
           "EssentialsPath=$APP/Essentials" "DataPath=$APP/Data"; do
    echo "<value name=\"${v%%=*}\" type=\"string\">${v#*=}</value>"
  done
  echo "</values>"
} > "$KEY/values.xml"
