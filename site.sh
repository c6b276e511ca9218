#!/usr/bin/env bash
# Builds minishop and serves it with fastcgi-mono-server4 behind nginx on 127.0.0.1.
#   bash site.sh         makes src/App_Data/minishop.db if it is missing and serves src/ on http://127.0.0.1:8080/ until stopped
#   bash site.sh test    serves a copy of src/ with a fresh database on port 8081 and runs the tests in tests/ against it
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build src/minishop.vbproj -nologo -v q -clp:ErrorsOnly

serve() { # serve SITE_DIR PORT: nginx on PORT, the Mono host on PORT+1000
  local site=$1 port=$2 run
  run=$(mktemp -d)
  cat > "$run/nginx.conf" <<CONF
daemon off; pid $run/nginx.pid; error_log $run/error.log;
events {}
http {
  access_log off; client_body_temp_path $run/body; fastcgi_temp_path $run/fastcgi;
  proxy_temp_path $run/proxy; uwsgi_temp_path $run/uwsgi; scgi_temp_path $run/scgi;
  server {
    listen 127.0.0.1:$port;
    root $site;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$((port + 1000));
    }
  }
}
CONF
  fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$((port + 1000)) > "$run/mono.log" 2>&1 &
  nginx -c "$run/nginx.conf" &
  trap 'kill $(jobs -p) 2>/dev/null; wait' EXIT
  echo "minishop: http://127.0.0.1:$port/ (logs in $run)"
}

if [ "${1:-}" = test ]; then
  site=$(mktemp -d)
  cp -r src/. "$site"
  rm -rf "$site/obj" "$site/App_Data/minishop.db"
  sqlite3 "$site/App_Data/minishop.db" < src/App_Data/minishop.sql
  serve "$site" 8081
  curl -sf --retry 60 --retry-all-errors --retry-delay 1 -o /dev/null http://127.0.0.1:8081/login.aspx
  MINISHOP_URL=http://127.0.0.1:8081/ dotnet test tests/minishop.Tests.vbproj -nologo
else
  [ -f src/App_Data/minishop.db ] || sqlite3 src/App_Data/minishop.db < src/App_Data/minishop.sql
  serve "$PWD/src" 8080
  wait
fi
