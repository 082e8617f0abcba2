#!/usr/bin/env bash
# SQL Server stand-in for JumpStart's development and tests, handing the work on to PostgreSQL.
# Starts Debian's PostgreSQL cluster (making it if missing), makes the development login, builds the
# stand-in if needed, and starts it in the background; returns once it listens. Run as root;
# does nothing more when the port already listens.
#   usage: bash stubs/SqlServer/start.sh [port]      (port: argument, JUMPSTART_SQL_PORT, or 1433)
#   login: User ID=jumpstart;Password=jumpstart  (a PostgreSQL superuser role of that name)
#   e.g.   Data Source=localhost;Initial Catalog=master;User ID=jumpstart;Password=jumpstart;
#   log:   /tmp/jumpstart-sqlserver-<port>.log    (JUMPSTART_SQL_LOG=1 logs every statement)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-${JUMPSTART_SQL_PORT:-1433}}
listens() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
listens "$port" && exit 0

ver=$(ls /usr/lib/postgresql | sort -V | tail -n 1)
pg_lsclusters -h | grep -q "^$ver main " || pg_createcluster "$ver" main >/dev/null
pg_lsclusters -h | grep -q "^$ver main .* online" || pg_ctlcluster "$ver" main start
pgport=$(pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" {print $3}')
for _ in $(seq 60); do pg_isready -q -h 127.0.0.1 -p "$pgport" && break; sleep 0.5; done
runuser -u postgres -- psql -q -p "$pgport" -v ON_ERROR_STOP=1 -c "DO \$\$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'jumpstart') THEN
    CREATE ROLE jumpstart LOGIN SUPERUSER PASSWORD 'jumpstart'; END IF; END \$\$;"

dll="$here/bin/Release/net10.0/SqlServerStandIn.dll"
if [ ! -f "$dll" ] || [ -n "$(find "$here" -maxdepth 1 -newer "$dll" \( -name '*.vb' -o -name '*.sql' -o -name '*.vbproj' \))" ]; then
  dotnet build "$here/SqlServerStandIn.vbproj" -c Release -nologo -v q >/dev/null
fi
log="/tmp/jumpstart-sqlserver-$port.log"
JUMPSTART_PG_PORT="$pgport" setsid nohup dotnet "$dll" "$port" >"$log" 2>&1 < /dev/null &
for _ in $(seq 120); do listens "$port" && exit 0; sleep 0.5; done
echo "the SQL Server stand-in did not start; see $log" >&2
exit 1
