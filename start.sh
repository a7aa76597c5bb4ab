#!/usr/bin/env bash
# Starts MariaDB, creates the database and its user, loads db/schema.sql, builds the site
# and serves src/ with fastcgi-mono-server4 behind nginx on 127.0.0.1:$SITE_PORT (default 8080).
set -euo pipefail
cd "$(dirname "$0")"
SITE_PORT=${SITE_PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
RUN="$PWD/run"
mkdir -p "$RUN"

service mariadb start
mysql <<'SQL'
CREATE DATABASE IF NOT EXISTS inventory;
CREATE USER IF NOT EXISTS 'inventory'@'127.0.0.1' IDENTIFIED BY 'inventory';
GRANT ALL ON inventory.* TO 'inventory'@'127.0.0.1';
SQL
mysql inventory < db/schema.sql

dotnet build src/App.vbproj -nologo -v quiet

for pidfile in "$RUN"/*.pid; do [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null || true; done
sleep 1
nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$FASTCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$SITE_PORT;
    root $PWD/src;
    location / {
      fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
    }
  }
}
CONF
nginx -c "$RUN/nginx.conf"

URL="http://127.0.0.1:$SITE_PORT/PackingManagementSummary.aspx?LangID=2&StaffID=2&StaffRoleID=2&DocumentTypeID=3&RequestDocumentTypeID=17&InvenID=1"
for i in $(seq 1 60); do
  curl -sf -o /dev/null "$URL" && { echo "Serving $URL"; exit 0; }
  sleep 2
done
echo "The site did not answer; see $RUN/fastcgi.log" >&2
exit 1
