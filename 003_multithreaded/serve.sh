#!/bin/bash
# Serves the site (src/ and the pages' classes in src/bin/) at /multithreaded on loopback:
# Debian's fastcgi-mono-server4 behind nginx. Prints the URL of default.aspx.
set -eu
site=$(cd "$(dirname "$0")/src" && pwd)
port=${MULTITHREADED_PORT:-8080}
run=/tmp/multithreaded
mkdir -p $run
pkill -f "fastcgi-mono-server4.*/multithreaded:" || true
[ -f $run/nginx.pid ] && nginx -c $run/nginx.conf -s stop 2>/dev/null || true
cat > $run/nginx.conf <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$port;
    location /multithreaded/ {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME $site\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
nohup fastcgi-mono-server4 /applications=/multithreaded:$site /socket=tcp:127.0.0.1:9000 >$run/fastcgi.log 2>&1 &
nginx -c $run/nginx.conf
url=http://127.0.0.1:$port/multithreaded/default.aspx
for try in $(seq 60); do curl -sf -o /dev/null $url && break; sleep 1; done
echo $url
