#!/usr/bin/env bash
# Builds the site and serves it on http://127.0.0.1:8080/ until stopped (Ctrl+C): the SQL Server
# stand-in on 127.0.0.1:1433, Mono's FastCGI ASP.NET server on 127.0.0.1:9000 and nginx in front.
# WGR_DATABASE names another SQLite database file than src/App_Data/WGRData.db.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/src/App.vbproj" -nologo -v q
dotnet build "$here/stubs/SqlServer/SqlServer.vbproj" -nologo -v q
run=$(mktemp -d) && chmod 755 "$run"
trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
dotnet "$here/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "${WGR_DATABASE:-$here/src/App_Data/WGRData.db}" "$here/src/App_Data/SiteSettings.sql" &
fastcgi-mono-server4 /applications=/:"$here/src" /socket=tcp:127.0.0.1:9000 &
cat > "$run/nginx.conf" <<CONF
daemon off;
pid nginx.pid;
error_log stderr;
events {}
http {
    access_log off;
    client_body_temp_path body;
    fastcgi_temp_path fastcgi;
    server {
        listen 127.0.0.1:8080;
        location / {
            root $here/src;
            index Default.aspx;
            fastcgi_pass 127.0.0.1:9000;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -p "$run" -c "$run/nginx.conf" &
wait
