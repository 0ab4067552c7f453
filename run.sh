#!/usr/bin/env bash
# Build, start and test the accounting site. Usage: ./run.sh build|db [name]|start|stop|test
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
RUN=${RUN_DIR:-/tmp/acc-run}
PGBIN=/usr/lib/postgresql/15/bin
PGDATA=$RUN/pg
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
mkdir -p "$RUN"; chmod 777 "$RUN"

pg() { runuser -u postgres -- "$@"; }

start_db() {
  if [ ! -f "$PGDATA/PG_VERSION" ]; then
    mkdir -p "$PGDATA"; chown postgres "$PGDATA"
    echo postgres > "$RUN/pgpw"; chown postgres "$RUN/pgpw"
    pg $PGBIN/initdb -D "$PGDATA" -E UTF8 --locale=C.UTF-8 -A md5 --pwfile="$RUN/pgpw" -U postgres >/dev/null
  fi
  pg $PGBIN/pg_ctl -D "$PGDATA" -o "-p 54320 -k $RUN -c listen_addresses=127.0.0.1" -l "$RUN/pg.log" -w status >/dev/null 2>&1 ||
    pg $PGBIN/pg_ctl -D "$PGDATA" -o "-p 54320 -k $RUN -c listen_addresses=127.0.0.1" -l "$RUN/pg.log" -w start >/dev/null
}

load_db() { # (re)create database $1 (acc) from db/*.sql
  local db=${1:-acc}
  export PGPASSWORD=postgres
  psql -q -h 127.0.0.1 -p 54320 -U postgres -d postgres -v ON_ERROR_STOP=1 <<SQL
SET client_min_messages = warning;
DROP DATABASE IF EXISTS $db WITH (FORCE);
DO \$\$ BEGIN IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'sa') THEN CREATE ROLE sa LOGIN PASSWORD 'sa'; END IF; END \$\$;
ALTER ROLE sa SUPERUSER;
CREATE DATABASE $db OWNER sa;
SQL
  export PGPASSWORD=sa
  for f in db/*.sql; do psql -q -h 127.0.0.1 -p 54320 -U sa -d $db -v ON_ERROR_STOP=1 -f "$f" >/dev/null; done
}

PARTS="altaNo/altaNo.vbproj sql/sql.vbproj App_Code/App.vbproj Desktop/App.vbproj ViewerReports/App.vbproj
  velrolor/velrolor.vbproj Nomenclatures/App.vbproj Journals/App.vbproj Reports/App.vbproj Documents/App.vbproj
  stubs/SqlServer/SqlServer.vbproj stubs/ReportServer/ReportServer.vbproj"

build() {
  for p in $PARTS; do dotnet build -nologo -v q "$p" >"$RUN/build.log" || { grep -E "error" "$RUN/build.log"; exit 1; }; done
}

bg() { # name command...: start in the background unless its pid is alive
  local name=$1; shift
  if [ -f "$RUN/$name.pid" ] && kill -0 "$(cat "$RUN/$name.pid")" 2>/dev/null; then return; fi
  nohup "$@" >"$RUN/$name.log" 2>&1 &
  echo $! >"$RUN/$name.pid"
}

wait_port() { for _ in $(seq 1 120); do (echo >/dev/tcp/127.0.0.1/$1) 2>/dev/null && return; sleep 0.5; done; echo "port $1 did not open"; exit 1; }

start() {
  [ -f web/bin/velrolor.dll ] && [ -f stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll ] || build
  mkdir -p web/Files; chmod 777 web/Files
  start_db
  PGPASSWORD=postgres psql -h 127.0.0.1 -p 54320 -U postgres -tAc "select 1 from pg_database where datname='acc'" postgres | grep -q 1 || load_db
  bg sqlserver dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 14330
  bg reportserver dotnet stubs/ReportServer/bin/Debug/net10.0/ReportServer.dll 18080
  bg fastcgi fastcgi-mono-server4 /applications=/:"$ROOT/web" /socket=tcp:127.0.0.1:9000
  cat >"$RUN/nginx.conf" <<NGINX
pid $RUN/nginx.pid; error_log $RUN/nginx-error.log;
events {}
http {
  access_log $RUN/nginx-access.log;
  client_body_temp_path $RUN; fastcgi_temp_path $RUN; proxy_temp_path $RUN; uwsgi_temp_path $RUN; scgi_temp_path $RUN;
  server {
    listen 127.0.0.1:8080;
    charset utf-8;
    root $ROOT/web;
    index Default.aspx;
    location / {
      fastcgi_pass 127.0.0.1:9000;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_read_timeout 600;
    }
  }
}
NGINX
  [ -f "$RUN/nginx.pid" ] && kill -0 "$(cat "$RUN/nginx.pid")" 2>/dev/null || nginx -c "$RUN/nginx.conf"
  wait_port 14330; wait_port 18080; wait_port 9000; wait_port 8080
  echo "Site: http://127.0.0.1:8080/Default.aspx?127.0.0.1&14330&sa&acc  (password sa; report server 127.0.0.1:18080)"
}

stop() {
  for n in sqlserver reportserver fastcgi; do [ -f "$RUN/$n.pid" ] && kill "$(cat "$RUN/$n.pid")" 2>/dev/null || true; rm -f "$RUN/$n.pid"; done
  [ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
  pg $PGBIN/pg_ctl -D "$PGDATA" -w stop >/dev/null 2>&1 || true
}

case "${1:-}" in
  build) build ;;
  db) start_db; load_db "${2:-acc}" ;;
  start) start ;;
  stop) stop ;;
  test) build; stop; start_db; load_db; load_db acc2; start
    set +e; dotnet test tests/AppTests | tee "$RUN/test.log"; rc=${PIPESTATUS[0]}
    sed -nE 's/.*Failed: +([0-9]+), Passed: +([0-9]+).*/\2 passed, \1 failed/p' "$RUN/test.log"; exit $rc ;;
  *) echo "usage: $0 build|db|start|stop|test"; exit 2 ;;
esac
