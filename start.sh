#!/bin/bash
# Starts the portal: PostgreSQL with the hospital database (made from db/ when missing), the site built into src/bin
# and served by fastcgi-mono-server4 behind nginx on http://127.0.0.1:8080/.
set -e
cd "$(dirname "$0")"
top=$PWD run=$PWD/.run
mkdir -p "$run"
service postgresql start >/dev/null
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'cas'\"")" ]; then
  su postgres -c "psql -q" <<'SQL'
SELECT 'CREATE ROLE cas LOGIN PASSWORD ''cas''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'cas')\gexec
CREATE DATABASE cas OWNER cas;
SQL
  for f in db/schema.sql db/sample.sql; do PGPASSWORD=cas psql -q -h 127.0.0.1 -U cas -d cas -v ON_ERROR_STOP=1 -f $f; done
fi
dotnet build src/App.vbproj -nologo -v q
# stop the servers that an earlier run of this script started
for f in "$run"/*.pid; do [ -f "$f" ] && { kill "$(cat "$f")" 2>/dev/null || true; rm -f "$f"; }; done
sleep 1
MONO_IOMAP=all PATH="$top/stubs:$PATH" setsid fastcgi-mono-server4 /applications=/:"$top/src" /socket=tcp:127.0.0.1:9000 \
  >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
cat >"$run/nginx.conf" <<CONF
pid $run/nginx.pid; error_log $run/nginx.log;
events {}
http { access_log off; server { listen 127.0.0.1:8080; root $top/src;
  location / { include /etc/nginx/fastcgi.conf; fastcgi_param PATH_INFO ""; fastcgi_pass 127.0.0.1:9000; } } }
CONF
nginx -c "$run/nginx.conf"
for i in $(seq 120); do curl -sf -o /dev/null http://127.0.0.1:8080/PortalLogin.aspx && break; sleep 1; done
echo "Log in as portal / portal123 and open a sample slip:"
echo "http://127.0.0.1:8080/portalprintpreview.aspx?AppSerial=1001&AppHospital=MH1"
