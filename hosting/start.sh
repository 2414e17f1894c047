#!/bin/sh
# Serves the ASP.NET sites under Mono: fastcgi-mono-server4 behind nginx on 127.0.0.1:${PORT:-8080}.
# Usage: hosting/start.sh /samples023:023_GraphicsMillSamples/src [/path:folder ...]  (stop: hosting/stop.sh)
set -e
here=$(cd "$(dirname "$0")" && pwd); root=$(dirname "$here")
run=${RUN_DIR:-$here/run}; port=${PORT:-8080}; socket=127.0.0.1:${FASTCGI_PORT:-9000}
mkdir -p "$run"
apps=""
for site in "$@"; do
    apps="$apps${apps:+,}${site%%:*}:$root/${site#*:}"
    # Mono finds the sites' native libraries (ImageMagick's) in their bin folders.
    LD_LIBRARY_PATH="$root/${site#*:}/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
done
sed -e "s#@PORT@#$port#" -e "s#@FASTCGI@#$socket#" -e "s#@RUN@#$run#g" "$here/nginx.conf" > "$run/nginx.conf"
LD_LIBRARY_PATH="$LD_LIBRARY_PATH" setsid fastcgi-mono-server4 --applications="$apps" --socket=tcp:${socket%:*}:${socket#*:} > "$run/fastcgi.log" 2>&1 < /dev/null &
echo $! > "$run/fastcgi.pid"
nginx -c "$run/nginx.conf"
echo "http://127.0.0.1:$port/"
