#!/usr/bin/env bash
# Builds and starts the site on http://127.0.0.1:8080/ : the SQL Server stand-in on 127.0.0.1:1433,
# Mono's FastCGI server on 127.0.0.1:9000 and nginx in front of it. Returns once the site answers.
# stop.sh stops all three.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$(pwd)
RUN="$ROOT/.run"
SQL_PORT=${SQL_PORT:-1433}
mkdir -p "$RUN"

need=()
for p in mono-devel mono-fastcgi-server4 nginx sqlite3; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

dotnet build -v q -nologo src/knowYourSpacialty.vbproj
dotnet build -v q -nologo stubs/SqlServer/SqlServer.vbproj -o "$RUN/sqlserver"

for db in StudentMultipleIntellegance.db:StudentMultipleIntellegance.sql aspnetdb.sqlite:aspnetdb.sql; do
  file=src/App_Data/${db%%:*}
  [ -f "$file" ] || sqlite3 "$file" < "src/App_Data/${db##*:}"
done

dotnet "$RUN/sqlserver/SqlServer.dll" "$SQL_PORT" "$ROOT/src/App_Data/StudentMultipleIntellegance.db" \
  > "$RUN/sqlserver.log" 2>&1 &
echo $! > "$RUN/sqlserver.pid"

fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:9000 > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"

cat > "$RUN/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  client_body_temp_path $RUN/body;
  fastcgi_temp_path $RUN/fastcgi;
  proxy_temp_path $RUN/proxy;
  uwsgi_temp_path $RUN/uwsgi;
  scgi_temp_path $RUN/scgi;
  server {
    listen 127.0.0.1:8080;
    root $ROOT/src;
    index Default.aspx;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
nginx -c "$RUN/nginx.conf"

for i in $(seq 1 120); do
  if curl -sf -o /dev/null http://127.0.0.1:8080/mainpage.aspx; then
    echo "site up on http://127.0.0.1:8080/"
    exit 0
  fi
  sleep 1
done
echo "site did not answer; see $RUN/*.log" >&2
exit 1
