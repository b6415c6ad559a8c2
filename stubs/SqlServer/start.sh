#!/usr/bin/env bash
# Starts the SQL Server stand-in (stubs/SqlServer): PostgreSQL 15, then the stand-in's TDS listener on
# 127.0.0.1:${SQLSTUB_PORT:-14330}, with a fresh database loaded from 004_BRADEZADataAccess/sql/*.sql.
# The project's connection string (a setting, e.g. Application("LinqToSQL") or appSettings "LinqToSQL"):
#   Data Source=127.0.0.1,14330;Initial Catalog=INFOHRDB;User ID=sa;Password=sa;Encrypt=false;Pooling=true
# Re-running restarts it fresh. Log: /tmp/sqlserver-stub.log. Stop: kill "$(cat /tmp/sqlserver-stub.pid)".
# Exits non-zero if it does not come up, or if the database script had errors (unless SQLSTUB_ALLOW_SCRIPT_ERRORS=1).
set -euo pipefail
HERE=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
PORT=${SQLSTUB_PORT:-14330}
# Another port is another instance, with its own database, marker, log and pid file.
[[ $PORT == 14330 ]] && SUFFIX="" || SUFFIX=".$PORT"
export SQLSTUB_DATABASE=${SQLSTUB_DATABASE:-infohrdb${SUFFIX/./_}}
LOG=${SQLSTUB_LOG:-/tmp/sqlserver-stub$SUFFIX.log}
export SQLSTUB_READY=${SQLSTUB_READY:-/tmp/sqlserver-stub$SUFFIX.ready}
PIDFILE=/tmp/sqlserver-stub$SUFFIX.pid
PGPASS=${SQLSTUB_PGPASSWORD:-postgres}
export SQLSTUB_PORT=$PORT SQLSTUB_PG="Host=127.0.0.1;Port=5432;Username=postgres;Password=$PGPASS"
fail() { echo "stubs/SqlServer/start.sh: $*" >&2; exit 1; }

# 1. PostgreSQL, with a password login over TCP
command -v pg_ctlcluster >/dev/null || fail "PostgreSQL is not installed (apt-get install -y postgresql)"
if ! pg_lsclusters -h 2>/dev/null | awk '$1 == "15" && $2 == "main" && $4 == "online"' | grep -q .; then
  pg_ctlcluster 15 main start || fail "could not start PostgreSQL 15 (pg_ctlcluster 15 main start)"
fi
for _ in $(seq 1 60); do pg_isready -q -h 127.0.0.1 -p 5432 && break; sleep 0.5; done
pg_isready -q -h 127.0.0.1 -p 5432 || fail "PostgreSQL does not answer on 127.0.0.1:5432"
(cd / && su postgres -c "psql -q -c \"ALTER ROLE postgres PASSWORD '$PGPASS'\"") >/dev/null || fail "could not set the postgres password"

# 2. build
dotnet build -c Release -nologo -v q "$HERE/SqlServer.csproj" >/tmp/sqlserver-stub.build.log 2>&1 \
  || { cat /tmp/sqlserver-stub.build.log >&2; fail "build failed"; }

# 3. (re)start in the background
if [[ -f $PIDFILE ]] && kill -0 "$(cat "$PIDFILE")" 2>/dev/null; then
  kill "$(cat "$PIDFILE")"
  for _ in $(seq 1 50); do kill -0 "$(cat "$PIDFILE")" 2>/dev/null || break; sleep 0.1; done
fi
rm -f "$SQLSTUB_READY"
nohup dotnet "$HERE/bin/Release/net10.0/SqlServerStub.dll" >"$LOG" 2>&1 </dev/null &
echo $! >"$PIDFILE"

# 4. wait for the ready marker (database script loaded) and the port
for _ in $(seq 1 240); do
  kill -0 "$(cat "$PIDFILE")" 2>/dev/null || { tail -50 "$LOG" >&2; fail "the stand-in exited (log: $LOG)"; }
  if [[ -f $SQLSTUB_READY ]] && (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null; then
    errors=$(sed -n 's/.*script_errors=\([0-9]*\).*/\1/p' "$SQLSTUB_READY")
    echo "SQL Server stand-in ready on 127.0.0.1:$PORT (pid $(cat "$PIDFILE"), log $LOG, script errors: $errors)"
    if [[ ${errors:-0} != 0 ]]; then
      grep -A3 -E "^[0-9:.]+ ERROR|SCRIPT ERROR" "$LOG" >&2 || true
      [[ ${SQLSTUB_ALLOW_SCRIPT_ERRORS:-0} == 1 ]] || fail "the database script had $errors error(s) (see above and $LOG)"
    fi
    exit 0
  fi
  sleep 0.5
done
tail -50 "$LOG" >&2
fail "the stand-in did not come up within 120 s (log: $LOG)"
