#!/usr/bin/env bash
# ./run.sh [app | example | test]: brings up PostgreSQL with the program's role, database and
# schema, builds, starts the SQL Server stand-in, then runs the program, the example or the tests.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p .run
export MONO_EVENTLOG_TYPE=local:$PWD/.run/eventlog FONTCONFIG_FILE=$PWD/fonts.conf
export PGOPTIONS=--client-min-messages=warning
db=customizableforms port=1433

service postgresql start > /dev/null
until runuser -u postgres -- pg_isready -q; do sleep 1; done
if ! runuser -u postgres -- psql -tAc "select 1 from pg_roles where rolname = '$db'" | grep -q 1; then
  runuser -u postgres -- psql -qc "create role $db login password '$db'"
  runuser -u postgres -- createdb -O $db $db
fi
PGPASSWORD=$db psql -q -v ON_ERROR_STOP=1 -h localhost -U $db -d $db -f 001_CustomizableForms/db/schema.sql

dotnet build -v q -nologo CustomizableForms.slnx
listening() { (exec 3<> /dev/tcp/127.0.0.1/$port) 2> /dev/null; }
if ! listening; then
  dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll $port localhost > .run/sqlserver.log 2>&1 &
  [ "${1:-app}" = test ] && trap "kill $!" EXIT
  until listening; do sleep 1; done
fi

case "${1:-app}" in
  app) mono 002_CustomizableFormsApplication/src/bin/Debug/net48/CustomizableFormsApplication.exe ;;
  example) mono examples/Example/bin/Debug/net48/Example.exe ;;
  test) xvfb-run -a dotnet test --no-build CustomizableForms.slnx ;;
esac
