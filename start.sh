#!/usr/bin/env bash
# Builds the site, creates its database from the schema when there is none, and serves src/ at
# http://127.0.0.1:$PORT/ (PORT defaults to 8080) until stopped: Mono's FastCGI server on PORT+1
# behind nginx on PORT.
set -euo pipefail
cd "$(dirname "$0")"
port=${PORT:-8080}
site=$PWD/src
dotnet build src/App.vbproj -nologo -verbosity:quiet
[ -f src/App_Data/accessrequests.db ] || sqlite3 src/App_Data/accessrequests.db < src/App_Data/schema.sql
run=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$run"' EXIT
trap exit INT TERM
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log stderr;
events {}
http {
    access_log off;
    client_body_temp_path $run/body;
    fastcgi_temp_path $run/fastcgi;
    proxy_temp_path $run/proxy;
    uwsgi_temp_path $run/uwsgi;
    scgi_temp_path $run/scgi;
    server {
        listen 127.0.0.1:$port;
        root $site;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$((port + 1));
        }
    }
}
CONF
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$((port + 1)) &
echo "Serving http://127.0.0.1:$port/passwords/shared/viewpendingaccessrequests.aspx"
nginx -c "$run/nginx.conf"
