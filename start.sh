#!/usr/bin/env bash
# Builds the site and starts it at http://127.0.0.1:8080/: a private MariaDB (its socket only,
# src/App_Data/WebPdv.sql loaded on its first run), the SQL Server stand-in on 127.0.0.1:1433,
# Xvfb :99 for the message boxes, Mono's FastCGI server on src/ and nginx in front of it.
# Data, pids and logs go in .run/.
set -e
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
mkdir -p "$run/nginx"
dotnet build "$root/src/WebPdv.vbproj" -nologo -v q
dotnet build "$root/stubs/SqlServer/SqlServer.vbproj" -nologo -v q

# start NAME COMMAND...: runs COMMAND in the background unless NAME already runs.
start() {
    local name=$1
    shift
    if [ -f "$run/$name.pid" ] && kill -0 "$(cat "$run/$name.pid")" 2>/dev/null; then return; fi
    nohup "$@" > "$run/$name.log" 2>&1 &
    echo $! > "$run/$name.pid"
}

socket=$run/mariadb.sock
if [ ! -d "$run/mariadb" ]; then
    mariadb-install-db --no-defaults --datadir="$run/mariadb" --user=root \
        --auth-root-authentication-method=normal > "$run/mariadb-install.log"
    nuevo=1
fi
start mariadb mariadbd --no-defaults --datadir="$run/mariadb" --socket="$socket" --skip-networking \
    --user=root --log-error="$run/mariadb.err"
for i in $(seq 60); do mariadb --socket="$socket" -uroot -e "" 2>/dev/null && break; sleep 1; done
if [ -n "${nuevo:-}" ]; then
    mariadb --socket="$socket" -uroot -e "CREATE DATABASE WebPdv"
    mariadb --socket="$socket" -uroot WebPdv < "$root/src/App_Data/WebPdv.sql"
fi
start sqlserver dotnet "$root/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" \
    "Server=$socket;Protocol=Unix;User ID=root;Database=WebPdv"

start xvfb Xvfb :99 -nolisten tcp
start fastcgi env PATH="$root/stubs:$PATH" DISPLAY=:99 MONO_IOMAP=all \
    fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    access_log off;
    client_max_body_size 4m;
    client_body_temp_path $run/nginx/body;
    fastcgi_temp_path $run/nginx/fastcgi;
    proxy_temp_path $run/nginx/proxy;
    uwsgi_temp_path $run/nginx/uwsgi;
    scgi_temp_path $run/nginx/scgi;
    server {
        listen 127.0.0.1:8080;
        root $root/src;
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
start nginx nginx -e "$run/nginx.log" -p "$run" -c "$run/nginx.conf"

for i in $(seq 180); do
    if (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && curl -sf -o /dev/null http://127.0.0.1:8080/; then
        echo "WebPdv: http://127.0.0.1:8080/"
        exit 0
    fi
    sleep 1
done
echo "WebPdv did not answer; see $run/*.log" >&2
exit 1
