#!/usr/bin/env bash
# Sourced by start.sh and test.sh (after db.sh): builds the site folder site/ (bin/ with App.dll, the sign-in and
# result report stand-ins and their libraries; js/ with jQuery from npm) and serves it on http://127.0.0.1:8080 with
# fastcgi-mono-server4 behind nginx (configuration, socket, pids and logs under .db/).
# start_site sets SITE_STARTED=1 when it started them, so that stop_site stops only what it started.
SITE_DIR=$PWD/site
SITE_STARTED=0
start_site() {
  dotnet build -nologo -v q src/App.vbproj
  dotnet build -nologo -v q stubs/SignIn/SignIn.vbproj
  dotnet build -nologo -v q stubs/ResultReport/ResultReport.vbproj
  cp src/bin/Debug/net461/*.dll stubs/SignIn/bin/Debug/net461/SignIn.dll stubs/ResultReport/bin/Debug/net461/ResultReport.dll "$SITE_DIR/bin/"
  [ -d node_modules/jquery ] || npm ci --no-audit --no-fund >/dev/null
  mkdir -p "$SITE_DIR/js" && cp node_modules/jquery/dist/jquery.min.js "$SITE_DIR/js/"
  if ! curl -s -o /dev/null http://127.0.0.1:8080/; then
    export MONO_IOMAP=all
    rm -f "$DB_DIR/fcgi.sock"
    fastcgi-mono-server4 /applications=/:"$SITE_DIR" /socket=unix:"$DB_DIR/fcgi.sock" >"$DB_DIR/fastcgi.log" 2>&1 &
    FCGI_PID=$!
    mkdir -p "$DB_DIR/nginx"
    cat >"$DB_DIR/nginx.conf" <<CONF
user $(id -un);
worker_processes 1;
pid $DB_DIR/nginx.pid;
error_log $DB_DIR/nginx/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $DB_DIR/nginx/body;
  fastcgi_temp_path $DB_DIR/nginx/fastcgi;
  proxy_temp_path $DB_DIR/nginx/proxy;
  uwsgi_temp_path $DB_DIR/nginx/uwsgi;
  scgi_temp_path $DB_DIR/nginx/scgi;
  server {
    listen 127.0.0.1:8080;
    root $SITE_DIR;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass unix:$DB_DIR/fcgi.sock;
    }
  }
}
CONF
    nginx -p "$DB_DIR/nginx" -c "$DB_DIR/nginx.conf" -g 'daemon off;' 2>>"$DB_DIR/nginx/error.log" &
    NGINX_PID=$!
    SITE_STARTED=1
    for _ in $(seq 120); do
      [ "$(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8080/Login.aspx)" = 200 ] && break; sleep 0.5
    done
  fi
}
stop_site() {
  [ "$SITE_STARTED" = 1 ] && kill "$NGINX_PID" "$FCGI_PID" 2>/dev/null; true
}
