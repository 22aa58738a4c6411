#!/bin/bash
# Builds the site and starts the SQL Server stand-in, fastcgi-mono-server4 and nginx: the site is then at
# http://127.0.0.1:8080/Admin/. Stop it with: kill $(cat run/*.pid)
# ./start.sh test also runs the tests, then stops what it started.
set -e
cd "$(dirname "$0")"
top=$PWD
mkdir -p run
dotnet build src/App.vbproj
dotnet build stubs/SqlServer
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll src/Web.config src/App_Data/schema.sql > run/sqlserver.log 2>&1 &
echo $! > run/sqlserver.pid
PATH="$top/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$top/src" /socket=tcp:127.0.0.1:9000 > run/fastcgi.log 2>&1 &
echo $! > run/fastcgi.pid
cat > run/nginx.conf <<END
daemon off;
pid $top/run/nginx.pid;
error_log $top/run/nginx.log;
events {}
http {
  access_log off;
  client_body_temp_path $top/run/body;
  fastcgi_temp_path $top/run/fastcgi;
  proxy_temp_path $top/run/proxy;
  uwsgi_temp_path $top/run/uwsgi;
  scgi_temp_path $top/run/scgi;
  server {
    listen 127.0.0.1:8080;
    root $top/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
END
nginx -c "$top/run/nginx.conf" -p "$top/run" &
# Ready when the login page answers (its first request compiles it)
for i in $(seq 120); do
  curl -sf -o /dev/null http://127.0.0.1:8080/Admin/login.aspx && break
  sleep 1
done
if [ "$1" = test ]; then
  set +e
  dotnet test tests
  rc=$?
  kill $(cat run/*.pid)
  exit $rc
fi
