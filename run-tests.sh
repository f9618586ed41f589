#!/usr/bin/env bash
# Builds the whole solution, makes a fresh test database from db/schema.sql and runs every
# test project with xunit.runner.console under mono, in Xvfb.
# Needs: mono-complete, xvfb, a running PostgreSQL with the role described in README.md.
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all
export PGHOST="${PGHOST:-127.0.0.1}" PGPORT="${PGPORT:-5432}" PGUSER="${PGUSER:-enterprise}" PGPASSWORD="${PGPASSWORD:-enterprise}"
TEST_DB=enterprise_test

dotnet build EnterpriseApps.sln -nologo -v q

if [ -f db/schema.sql ]; then
  psql -q -d postgres -c "DROP DATABASE IF EXISTS $TEST_DB" -c "CREATE DATABASE $TEST_DB ENCODING 'UTF8' TEMPLATE template0"
  psql -q -v ON_ERROR_STOP=1 -d "$TEST_DB" -f db/schema.sql
fi

runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0; failed=0; status=0
for dll in $(ls */tests/bin/Debug/net48/*.Tests.dll 2>/dev/null); do
  xml=$(mktemp)
  # One process a test assembly: each runs its WinForms in its own process.
  xvfb-run -a -s "-screen 0 1600x1200x24" mono "$runner" "$dll" -parallel none -xml "$xml" || status=1
  p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0})); rm -f "$xml"
done
echo "$passed passed, $failed failed"
exit $status
