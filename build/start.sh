#!/usr/bin/env bash
# Starts the program on 127.0.0.1 (after build/build.sh): PostgreSQL and the SQL Server stand-in,
# mono-fastcgi-server4 serving out/www/garretec as /garretec, and nginx in front of it.
# Site: http://127.0.0.1:${WEB_PORT:-8080}/garretec/garretec.aspx   Stop: build/start.sh stop
# Ports: WEB_PORT, FCGI_PORT, SQL_PORT (the stand-in), GARRETEC_PG_PORT; data in GARRETEC_PG_DIR.
set -euo pipefail
cd "$(dirname "$0")/.."
root=$PWD
run=$root/out/run
web_port=${WEB_PORT:-8080}
fcgi_port=${FCGI_PORT:-9000}
sql_port=${SQL_PORT:-14330}
mkdir -p "$run/bin"
# Files the pages write (temporales) and the control-files folder, seen as /garretec/archivos.
mkdir -p "$run/controlvolumetrico" out/www/garretec/temporales && ln -sfn "$run/controlvolumetrico" out/www/garretec/archivos

stop() {
  [ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
  pkill -f "fastcgi-mono-server4.exe /applications=/garretec:$root/out/www/garretec/" 2>/dev/null || true
  GARRETEC_PG_DIR=${GARRETEC_PG_DIR:-$run/pg} stubs/sqlserver/start.sh stop >/dev/null 2>&1 || true
  sleep 1
}
stop
[ "${1:-}" = stop ] && exit 0
# With `reset`, the stand-in's catalogs are made anew from database/*.sql (see below).

# Registry settings read by Global.asax (HKLM\SOFTWARE\VELLARO\VELLARO) through MONO_REGISTRY_PATH.
reg=$run/registry/LocalMachine/software/vellaro/vellaro
mkdir -p "$reg"
cat > "$reg/values.xml" <<XML
<values>
<value name="BaseDatos" type="string">${GARRETEC_BD:-GARRETEC}</value>
<value name="ServidorSQL" type="string">127.0.0.1,$sql_port</value>
<value name="FolderArchivosGARRETEC" type="string">$run/controlvolumetrico/</value>
</values>
XML

# Mono compiles Language="vb" markup with a command named vbnc: Roslyn's vbc.exe.
vbc=$(ls "$root"/out/packages/microsoft.net.compilers.toolset/*/tasks/net472/vbc.exe | head -1)
printf '#!/bin/sh\nexec mono "%s" "$@"\n' "$vbc" > "$run/bin/vbnc"
chmod +x "$run/bin/vbnc"

# The SQL Server stand-in and its catalogs: made from database/*.sql when missing;
# `build/start.sh reset` makes them anew.
export GARRETEC_PG_DIR=${GARRETEC_PG_DIR:-$run/pg}
sql=stubs/sqlserver/start.sh
$sql start "$sql_port"
for bd in "${GARRETEC_BD:-GARRETEC}" GARRETECBAK; do
  [ "${1:-}" = reset ] && $sql query master "Drop Database $bd" >/dev/null 2>&1 || true
  $sql query "$bd" "Select Count(*) From TEstaciones" >/dev/null 2>&1 || $sql load "$bd" database/*.sql
done

MONO_REGISTRY_PATH=$run/registry MONO_IOMAP=all PATH=$run/bin:$PATH \
  nohup fastcgi-mono-server4 "/applications=/garretec:$root/out/www/garretec/" \
  "/socket=tcp:127.0.0.1:$fcgi_port" > "$run/fastcgi.log" 2>&1 &

mkdir -p "$run/nginx"
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run/nginx;
  fastcgi_temp_path $run/nginx;
  client_max_body_size 20m;
  server {
    listen 127.0.0.1:$web_port;
    charset utf-8;
    root $root/out/www;
    location /garretec/ {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_read_timeout 600s;
      fastcgi_pass 127.0.0.1:$fcgi_port;
    }
  }
}
CONF
nginx -c "$run/nginx.conf"

for i in $(seq 1 120); do
  code=$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$web_port/garretec/comunes/error.aspx" || true)
  [ "$code" = 200 ] && { echo "garretec: http://127.0.0.1:$web_port/garretec/garretec.aspx"; exit 0; }
  sleep 1
done
echo "the site did not answer; see $run/fastcgi.log" >&2
exit 1
