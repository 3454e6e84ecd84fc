#!/usr/bin/env bash
# bash site.sh start: starts PostgreSQL (role, database and table made when missing), builds the site
# and serves it with Mono's FastCGI server behind nginx on 127.0.0.1:$PORT (8080 unless set).
# bash site.sh stop: stops the site (and PostgreSQL when the start started it). bash site.sh test: starts the site, runs the tests, stops it.
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
RUN=$PWD/.run

start() {
  stop
  mkdir -p "$RUN"
  if ! service postgresql status > /dev/null; then
    service postgresql start > /dev/null
    touch "$RUN/postgresql"
  fi
  su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'queuedemails'\"" | grep -q 1 ||
    su postgres -c "psql -qc \"CREATE ROLE queuedemails LOGIN PASSWORD 'queuedemails'\""
  su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'queuedemails'\"" | grep -q 1 ||
    su postgres -c "createdb -O queuedemails queuedemails"
  PGPASSWORD=queuedemails PGOPTIONS="-c client_min_messages=warning" psql -q -h localhost -U queuedemails -d queuedemails -f src/QueuedEmails.sql

  if [ ! -f src/App_JScript/jquery-1.12.4.min.js ]; then
    (cd "$RUN" && npm pack -q jquery@1.12.4 > /dev/null && tar xzf jquery-1.12.4.tgz package/dist/jquery.min.js)
    cp "$RUN/package/dist/jquery.min.js" src/App_JScript/jquery-1.12.4.min.js
  fi
  dotnet build src/App.vbproj -nologo -v:q

  fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" > "$RUN/mono.log" 2>&1 &
  echo $! > "$RUN/mono.pid"
  cat > "$RUN/nginx.conf" <<EOF
pid $RUN/nginx.pid;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$PORT;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME $PWD/src\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
    }
  }
}
EOF
  nginx -c "$RUN/nginx.conf" -e "$RUN/nginx.log"
  for _ in $(seq 60); do
    curl -sf -o /dev/null "http://127.0.0.1:$PORT/signin.aspx" && return 0
    sleep 1
  done
  echo "the site did not start; see $RUN/mono.log" >&2
  return 1
}

stop() {
  [ -f "$RUN/nginx.pid" ] && kill "$(cat "$RUN/nginx.pid")" 2> /dev/null || true
  [ -f "$RUN/mono.pid" ] && kill "$(cat "$RUN/mono.pid")" 2> /dev/null || true
  [ -f "$RUN/postgresql" ] && service postgresql stop > /dev/null || true
  rm -f "$RUN/nginx.pid" "$RUN/mono.pid" "$RUN/postgresql"
}

case "${1:-}" in
  start) start ;;
  stop) stop ;;
  test)
    trap stop EXIT
    start
    SITE_URL="http://127.0.0.1:$PORT" dotnet test tests/QueuedEmails.Tests -nologo
    ;;
  *) echo "usage: bash site.sh start|stop|test" >&2; exit 2 ;;
esac
