#!/usr/bin/env bash
# Starts PostgreSQL (start-db.sh) and the SQL Server stand-in (bin/SqlServerStandIn.exe, built with the solution)
# in the background, and returns once the stand-in takes connections on 127.0.0.1 (Port in its config).
# Its output goes to .run/standin.out, its process id to .run/standin.pid (kill "$(cat .run/standin.pid)" stops it).
# Arguments are passed on as settings, e.g. Port=14330 Log=standin.log.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
run="$here/../../.run"
mkdir -p "$run"
bash "$here/start-db.sh"
if [ -f "$run/standin.pid" ] && kill -0 "$(cat "$run/standin.pid")" 2>/dev/null; then
  echo "SQL Server stand-in already running (pid $(cat "$run/standin.pid"))"; exit 0
fi
mono "$here/bin/SqlServerStandIn.exe" "$@" >"$run/standin.out" 2>&1 &
echo $! >"$run/standin.pid"
for _ in $(seq 600); do
  if grep -q '^ready' "$run/standin.out"; then cat "$run/standin.out"; exit 0; fi
  if ! kill -0 "$(cat "$run/standin.pid")" 2>/dev/null; then cat "$run/standin.out"; exit 1; fi
  sleep 0.2
done
echo "the SQL Server stand-in did not get ready; see $run/standin.out"; exit 1
