#!/usr/bin/env bash
# The README's commands share this setup: install what is missing (Mono, PostgreSQL), start
# PostgreSQL, load the database afresh (stubs/schema.sql, then examples/sample.sql) and build.
#   bash run.sh test                                 builds everything and runs the tests
#   bash run.sh example [store terminal date series]   prints an invoice; none given: the sample bill
set -euo pipefail
cd "$(dirname "$0")"
what=${1:?usage: bash run.sh test, or bash run.sh example [store terminal date series]}
shift

if ! command -v mono >/dev/null || ! command -v pg_ctlcluster >/dev/null; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete postgresql
fi
read -r version cluster _ status _ < <(pg_lsclusters -h | head -n 1)
[ "$status" = online ] || pg_ctlcluster "$version" "$cluster" start

as_postgres() { runuser -u postgres -- "$@"; }
as_postgres psql -q -c "DROP DATABASE IF EXISTS shopaid"
[ "$(as_postgres psql -tAc "SELECT 1 FROM pg_roles WHERE rolname = 'shopaid'")" = 1 ] ||
  as_postgres psql -q -c "CREATE ROLE shopaid LOGIN PASSWORD 'shopaid'"
as_postgres createdb -O shopaid shopaid
PGPASSWORD=shopaid psql -h localhost -U shopaid -d shopaid -q -v ON_ERROR_STOP=1 -f stubs/schema.sql -f examples/sample.sql

case "$what" in
  test) dotnet test tests ;;
  example) dotnet build examples -v q -nologo && mono examples/bin/Debug/net48/Example.exe "$@" ;;
  *) echo "unknown command: $what" >&2; exit 2 ;;
esac
