#!/usr/bin/env bash
# Installs what is missing, builds, and starts the whole stack on this machine:
# PostgreSQL and the SQL Server stand-in (fresh database from db/schema.sql and db/seed.sql),
# the mail relay stand-in, and the site under fastcgi-mono-server4 behind nginx on http://127.0.0.1:8080/.
# State (data, logs, process ids) goes to .state/. scripts/stop.sh stops it all.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
state="$root/.state"
"$root/scripts/stop.sh" >/dev/null 2>&1 || true
mkdir -p "$state"

need=()
for p in mono-devel mono-fastcgi-server4 nginx-light postgresql python3-aiosmtpd; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if ((${#need[@]})); then
  apt-get update -q >/dev/null
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${need[@]}" >/dev/null
fi

dotnet build "$root/src/RenteVia.vbproj" -nologo -v q
dotnet build "$root/stubs/SqlServer/SqlServer.vbproj" -nologo -v q -o "$state/sqlserver"

# PostgreSQL: a cluster of the project's own, run by the postgres user, on 127.0.0.1:5433.
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
rm -rf "$state/pg"
mkdir -p "$state/pg"
chown postgres "$state/pg"
runuser -u postgres -- "$pgbin/initdb" -D "$state/pg/data" -A trust -E UTF8 >/dev/null
runuser -u postgres -- "$pgbin/pg_ctl" -D "$state/pg/data" -l "$state/pg/log" -w \
  -o "-c listen_addresses=127.0.0.1 -c port=5433 -c max_connections=300 -c unix_socket_directories=$state/pg" start >/dev/null
psql="psql -h 127.0.0.1 -p 5433 -U postgres -v ON_ERROR_STOP=1 -q"
$psql -c "CREATE DATABASE rentevia"
$psql -d rentevia -c "CREATE SCHEMA dbo; ALTER DATABASE rentevia SET search_path = dbo;
  CREATE OPERATOR dbo.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);"
pg="Host=127.0.0.1;Port=5433;Username=postgres;Database=rentevia;Search Path=dbo"
sqlserver="$state/sqlserver/SqlServer"
"$sqlserver" --pg "$pg" --load "$root/db/schema.sql" "$root/db/seed.sql"
nohup "$sqlserver" --pg "$pg" --port 1433 >"$state/sqlserver.log" 2>&1 &
echo $! >"$state/sqlserver.pid"

# Mail relay stand-in: prints each message it receives into .state/mail.log.
nohup /usr/bin/python3 -u -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Debugging stdout >"$state/mail.log" 2>&1 &
echo $! >"$state/mail.pid"

# The site: Mono compiles the VB markup through the vbnc shim on PATH.
export PATH="$root/scripts:$PATH" MONO_IOMAP=all
nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 >"$state/fastcgi.log" 2>&1 &
echo $! >"$state/fastcgi.pid"
mkdir -p "$state/nginx"
cat >"$state/nginx.conf" <<CONF
pid $state/nginx.pid;
error_log $state/nginx/error.log;
events {}
http {
  access_log $state/nginx/access.log;
  client_body_temp_path $state/nginx/body;
  fastcgi_temp_path $state/nginx/fastcgi;
  proxy_temp_path $state/nginx/proxy;
  uwsgi_temp_path $state/nginx/uwsgi;
  scgi_temp_path $state/nginx/scgi;
  server {
    listen 127.0.0.1:8080;
    root $root/src;
    location / {
      fastcgi_pass 127.0.0.1:9000;
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
    }
  }
}
CONF
nginx -c "$state/nginx.conf"

for i in $(seq 1 120); do
  code=$(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8080/Index || true)
  [ "$code" = 401 ] && { echo "RenteVia is up on http://127.0.0.1:8080/"; exit 0; }
  sleep 1
done
echo "the site did not answer; see $state/*.log" >&2
exit 1
