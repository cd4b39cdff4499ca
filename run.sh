#!/usr/bin/env bash
# ./run.sh start  builds and starts the site on this machine: MariaDB (schema when absent), the SQL
#                 Server stand-in, fastcgi-mono-server4 and nginx.
# ./run.sh test   the same on a fresh copy of the sample database, then runs the tests.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
RUN=/tmp/hicpit
SITE_PORT=${SITE_PORT:-8080}
mkdir -p "$RUN"

dotnet build HICPIT2/HICPIT2.vbproj -v q -nologo
dotnet build HICPIT.WebForms_cs/HICPIT.WebForms_cs.csproj -v q -nologo
dotnet build stubs/SqlServer/SqlServer.csproj -v q -nologo -o "$RUN/sqlserver"

# Ends a server this script started before, and waits until its port is free.
stop() {
  [ -f "$RUN/$1.pid" ] || return 0
  local pid; pid=$(cat "$RUN/$1.pid"); rm -f "$RUN/$1.pid"
  kill "$pid" 2>/dev/null || return 0
  while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
}

if ! mysqladmin ping >/dev/null 2>&1; then
  (mysqld_safe >"$RUN/mariadb.log" 2>&1 &)
  for _ in $(seq 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
if [ "${1:-start}" = test ]; then mysql -e "DROP DATABASE IF EXISTS HICPIT"; fi
if ! mysql -e "USE HICPIT" 2>/dev/null; then mysql < db/schema.sql; fi

stop sqlserver
dotnet "$RUN/sqlserver/SqlServer.dll" 14330 "Server=127.0.0.1;Database=HICPIT;User ID=hicpit;Password=hicpit" >"$RUN/sqlserver.log" 2>&1 &
echo $! > "$RUN/sqlserver.pid"

stop fastcgi
fastcgi-mono-server4 /applications=/:"$ROOT/site/" /socket=tcp:127.0.0.1:9000 >"$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"

cat > "$RUN/nginx.conf" <<EOF
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$SITE_PORT;
    root $ROOT/site;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
EOF
[ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
nginx -c "$RUN/nginx.conf"

BASE=http://127.0.0.1:$SITE_PORT/WebForms
for _ in $(seq 120); do curl -sf -o /dev/null "$BASE/SurveyInfo.aspx" && break; sleep 1; done
curl -sf -o /dev/null "$BASE/SurveyInfo.aspx" || { echo "The site did not start: see $RUN/*.log" >&2; exit 1; }
echo "Survey:        $BASE/Survey.aspx?Request=0C9F3E2A-6B1D-4F7E-9A55-3D2C1B0A9E87"
echo "Preview:       $BASE/Survey.aspx?Request=B5FA94FA-D82A-4763-9B8B-936EC778094F"
echo "Notice:        $BASE/SurveyInfo.aspx"
echo "Program units: $BASE/ProgramUnits.aspx"

if [ "${1:-start}" = test ]; then
  export SITE_URL=$BASE
  for project in tests/*.Tests/*.Tests.*proj; do dotnet test "$project"; done
fi
