#!/usr/bin/env bash
# Outside Result Attachment site: bash run.sh install | test | start (as root). See README.md.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
run=$top/.run
db="host=127.0.0.1 port=5432 dbname=outside_result user=labapp password=labapp"

install() {
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light postgresql chromium chromium-driver
}

build() {
  dotnet build "$top/src/App.vbproj" -nologo -v q
  (cd "$top/src" && npm install --no-audit --no-fund --loglevel=error)
}

# Starts PostgreSQL; creates the database and loads schema and seed data when it is new, or always with "fresh".
database() {
  pg_ctlcluster 15 main start 2>/dev/null || true
  local sql="runuser -u postgres -- psql -qtA"
  [ -n "$($sql -c "SELECT 1 FROM pg_roles WHERE rolname = 'labapp'")" ] || $sql -c "CREATE ROLE labapp LOGIN PASSWORD 'labapp'"
  [ "${1:-}" = fresh ] && $sql -c "DROP DATABASE IF EXISTS outside_result WITH (FORCE)" >/dev/null
  if [ -z "$($sql -c "SELECT 1 FROM pg_database WHERE datname = 'outside_result'")" ]; then
    $sql -c "CREATE DATABASE outside_result OWNER labapp" >/dev/null
    psql "$db" -q -v ON_ERROR_STOP=1 -f "$top/src/App_Data/Database.sql"
  fi
}

# Serves src/ through fastcgi-mono-server4 behind nginx on 127.0.0.1:$PORT.
site() {
  mkdir -p "$run"
  PATH="$top/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$top/src" /socket=tcp:127.0.0.1:"$FCGI_PORT" > "$run/fastcgi.log" 2>&1 &
  echo $! > "$run/fastcgi.pid"
  cat > "$run/nginx.conf" <<CONF
daemon off; pid $run/nginx.pid; error_log $run/nginx-error.log;
events {}
http {
  client_body_temp_path $run; fastcgi_temp_path $run; proxy_temp_path $run; uwsgi_temp_path $run; scgi_temp_path $run;
  access_log off; charset utf-8;
  server {
    listen 127.0.0.1:$PORT; root $top/src;
    location / { fastcgi_pass 127.0.0.1:$FCGI_PORT; include /etc/nginx/fastcgi_params; fastcgi_param PATH_INFO "";
                 fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name; }
  }
}
CONF
  nginx -c "$run/nginx.conf" &
  for _ in $(seq 60); do
    curl -s -o /dev/null "http://127.0.0.1:$PORT/Login.aspx" && return 0
    sleep 2
  done
  echo "the site did not answer on port $PORT"; return 1
}

stop() {
  for f in "$run"/fastcgi.pid "$run"/nginx.pid; do [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null; rm -f "$f"; done
  return 0
}

case "${1:-}" in
  install) install ;;
  test)
    PORT=${PORT:-8090} FCGI_PORT=${FCGI_PORT:-9010}
    build; database fresh; trap stop EXIT; site
    rc=0; SITE_URL="http://127.0.0.1:$PORT/" dotnet test "$top/tests/Tests.vbproj" -nologo | tee "$run/test.log" || rc=$?
    sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\),.*/tests: \2 passed, \1 failed/p' "$run/test.log"
    exit $rc ;;
  start)
    PORT=${PORT:-8080} FCGI_PORT=${FCGI_PORT:-9000}
    build; database; trap stop EXIT; site
    echo "Open http://127.0.0.1:$PORT/LabResult/OutSideResultAttachment.aspx and sign in as LAB1, password lab123 (Ctrl+C stops)."
    wait ;;
  *) echo "usage: bash run.sh install|test|start"; exit 2 ;;
esac
