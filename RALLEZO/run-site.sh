#!/usr/bin/env bash
# Starts the RALLEZO web services: Debian's fastcgi-mono-server4 behind nginx-light, both on
# 127.0.0.1, run as any user (nginx gets its own conf, pid, logs and temp folders in a work folder).
# The site (the .asmx files, Global.asax, web.config and bin/ that the build fills) is copied there,
# and its LatiWeb and SynofenWeb connection strings are pointed at the server and database given.
#   bash RALLEZO/run-site.sh [http-port] [sql-server] [database] [user] [password]
#   e.g. bash RALLEZO/run-site.sh 8080 127.0.0.1,14330 LatiWeb sa secret
# Runs until stopped (Ctrl-C or a TERM signal), then stops both servers and removes the work folder.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8080}; server=${2:-127.0.0.1,14330}; database=${3:-LatiWeb}; user=${4:-sa}; password=${5:-secret}
[ -f "$here/src/bin/RALLEZO.dll" ] || { echo "build first: dotnet build RALLEZO/src/RALLEZO.vbproj" >&2; exit 1; }

work=$(mktemp -d)
site=$work/site
mkdir -p "$site" "$work/logs" "$work/tmp"
cp "$here"/src/*.asmx "$here/src/Global.asax" "$here/src/web.config" "$site/"
cp -r "$here/src/bin" "$site/bin"
cs="Data Source=$server;Initial Catalog=$database;User ID=$user;Password=$password"
python3 - "$site/web.config" "$cs" <<'PY'
import sys, xml.etree.ElementTree as E
tree = E.parse(sys.argv[1])
for add in tree.getroot().find("connectionStrings"):
    add.set("connectionString", sys.argv[2])
tree.write(sys.argv[1], xml_declaration=True, encoding="utf-8")
PY

fcgi=$(python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1",0)); print(s.getsockname()[1])')
cat > "$work/nginx.conf" <<NGINX
daemon off;
worker_processes 1;
pid $work/nginx.pid;
error_log $work/logs/error.log;
events { worker_connections 64; }
http {
  access_log $work/logs/access.log;
  client_body_temp_path $work/tmp/body;
  fastcgi_temp_path $work/tmp/fastcgi;
  proxy_temp_path $work/tmp/proxy;
  uwsgi_temp_path $work/tmp/uwsgi;
  scgi_temp_path $work/tmp/scgi;
  server {
    listen 127.0.0.1:$port;
    root $site;
    location / {
      fastcgi_pass 127.0.0.1:$fcgi;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
NGINX

pids=()
stop() { kill "${pids[@]}" 2>/dev/null; wait 2>/dev/null; rm -rf "$work"; }
trap stop EXIT
trap 'exit 0' INT TERM
fastcgi-mono-server4 /socket=tcp:127.0.0.1:$fcgi /applications=/:"$site" /nonstop > "$work/logs/fastcgi.log" 2>&1 &
pids+=($!)
nginx -p "$work" -c "$work/nginx.conf" &
pids+=($!)
echo "RALLEZO on http://127.0.0.1:$port/ (database $database on $server; logs in $work/logs)"
wait
