#!/usr/bin/env bash
# Builds the site and serves it at http://127.0.0.1:8080/default.aspx: nginx, with the sign-in
# stand-in, in front of fastcgi-mono-server4. Creates the database from its schema when there is none.
# "./start.sh stop" ends what the start started.
set -e
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
stop() {
    for pidfile in "$run"/*.pid; do
        [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null || true
        rm -f "$pidfile"
    done
}
stop
[ "$1" = stop ] && exit 0

dotnet build "$root/src/App.vbproj" -nologo -v q
[ -f "$root/src/App_Data/PasswordResetPortal.db" ] || sqlite3 "$root/src/App_Data/PasswordResetPortal.db" < "$root/src/App_Data/PasswordResetPortal.sql"

mkdir -p "$run"
PATH=$root/stubs:$PATH MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9080 > "$run/mono.log" 2>&1 &
echo $! > "$run/mono.pid"
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    client_max_body_size 10m;
    client_body_temp_path $run/body;
    fastcgi_temp_path $run/fastcgi;
    proxy_temp_path $run/proxy;
    scgi_temp_path $run/scgi;
    uwsgi_temp_path $run/uwsgi;
    server {
        listen 127.0.0.1:8080;
        root $root/src;
        auth_basic "Password Reset Portal";
        auth_basic_user_file $root/stubs/htpasswd;
        location / {
            fastcgi_pass 127.0.0.1:9080;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -p "$run" -c "$run/nginx.conf"
for i in $(seq 60); do
    curl -sf -o /dev/null -u staff:staff http://127.0.0.1:8080/error/nonsecurityadmin.aspx && exit 0
    sleep 1
done
echo "the site did not answer; see $run" >&2
exit 1
