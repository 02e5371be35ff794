#!/usr/bin/env bash
# Stops what scripts/start.sh started, by the process ids it wrote to .state/.
root=$(cd "$(dirname "$0")/.." && pwd)
state="$root/.state"
for name in nginx fastcgi mail sqlserver; do
  [ -f "$state/$name.pid" ] && kill "$(cat "$state/$name.pid")" 2>/dev/null
  rm -f "$state/$name.pid"
done
pgbin=$(ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1)
[ -f "$state/pg/data/postmaster.pid" ] && runuser -u postgres -- "$pgbin/pg_ctl" -D "$state/pg/data" -m fast stop >/dev/null
exit 0
