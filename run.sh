#!/usr/bin/env bash
# Builds the site and serves it in the foreground: fastcgi-mono-server4 behind nginx on
# 127.0.0.1:$PORT (default 8080; the FastCGI server takes PORT+1). Ctrl+C stops both.
# SITE (default web/) is the folder served; NOBUILD=1 skips the build.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
SITE=$(cd "${SITE:-web}" && pwd)
if [ -z "$NOBUILD" ]; then
  for part in Student AdminKsMeg AdminLib Admin; do dotnet build -nologo -v q "src/$part/App.vbproj"; done
fi
DB=$SITE/app_data/ksdb.mdb
[ -f "$DB" ] || sqlite3 "$DB" ".read $SITE/app_data/schema.sql" ".read $SITE/app_data/data.sql"

RUN=$(mktemp -d)
cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log stderr;
events {}
http {
  access_log off;
  client_body_temp_path $RUN; proxy_temp_path $RUN; fastcgi_temp_path $RUN;
  uwsgi_temp_path $RUN; scgi_temp_path $RUN;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE;
    location = /myActObj.js { alias $ROOT/stubs/myActObj.js; }
    location / {
      fastcgi_pass 127.0.0.1:$((PORT + 1));
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$RUN"' EXIT
trap exit INT TERM
fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$((PORT + 1)) &
nginx -c "$RUN/nginx.conf" -g 'daemon off;' &
echo "Students: http://127.0.0.1:$PORT/default.aspx"
echo "Admin:    http://127.0.0.1:$PORT/admin_bc/login.aspx"
wait
