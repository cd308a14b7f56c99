#!/usr/bin/env bash
# Starts WebSicep on http://127.0.0.1:8080/ on a fresh Debian machine: installs what is missing,
# builds, loads the sample database into PostgreSQL, then starts the SQL Server stand-in,
# fastcgi-mono-server4 and nginx. `./start.sh stop` stops, by PID, all that it started.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
RUN=$ROOT/.run

stop() {
  for name in nginx fastcgi tds postgresql; do
    f=$RUN/$name.pid
    [ -f "$f" ] || continue
    pid=$(head -1 "$f")
    kill "$pid" 2>/dev/null || true
    while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
    rm -f "$f"
  done
}
stop
[ "${1:-}" = stop ] && exit 0
mkdir -p "$RUN/bin"

if ! command -v mono >/dev/null || ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null \
  || ! command -v pg_ctlcluster >/dev/null || ! command -v curl >/dev/null; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-devel mono-fastcgi-server4 nginx-light postgresql curl
fi

dotnet build src/WebSicep.vbproj -nologo -v q
# Mono compiles the VB markup with `vbnc`: Roslyn's vbc.exe, which the build's restore downloads.
VBC=${NUGET_PACKAGES:-$HOME/.nuget/packages}/microsoft.net.compilers.toolset/4.14.0/tasks/net472/vbc.exe
printf '#!/bin/sh\nexec mono "%s" /nologo "$@"\n' "$VBC" > "$RUN/bin/vbnc"
chmod +x "$RUN/bin/vbnc"
dotnet build stubs/TdsServer/TdsServer.vbproj -nologo -v q -o "$RUN/tds"

# PostgreSQL holds the stand-in's database; a cluster this script starts is stopped with the rest.
if ! pg_lsclusters -h | grep -q '^15 *main .*online'; then
  pg_ctlcluster 15 main start
  cp /var/run/postgresql/15-main.pid "$RUN/postgresql.pid"
fi
su postgres -c "psql -qtAc \"SELECT 1 FROM pg_roles WHERE rolname = 'sicep'\"" | grep -q 1 \
  || su postgres -c "psql -qc \"CREATE ROLE sicep LOGIN PASSWORD 'sicep'\""
su postgres -c "dropdb --if-exists sicep && createdb -O sicep sicep"
PGPASSWORD=sicep psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U sicep -d sicep -f stubs/sicep.sql

nohup dotnet "$RUN/tds/TdsServer.dll" > "$RUN/tds.log" 2>&1 &
echo $! > "$RUN/tds.pid"
PATH=$RUN/bin:$PATH nohup fastcgi-mono-server4 /applications=/:"$ROOT/src/" /socket=tcp:127.0.0.1:9000 > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
cat > "$RUN/nginx.conf" <<EOF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:8080;
    root $ROOT/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
EOF
nginx -c "$RUN/nginx.conf"

# The first request compiles the markup; wait until a page answers.
for _ in $(seq 120); do
  if curl -sf -o /dev/null http://127.0.0.1:8080/login_f.aspx; then echo "WebSicep: http://127.0.0.1:8080/"; exit 0; fi
  sleep 1
done
echo "the site did not answer; see $RUN/*.log" >&2
exit 1
