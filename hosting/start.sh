#!/usr/bin/env bash
# Serves the ASP.NET sites on http://127.0.0.1:PORT/ (default 8024): Debian's fastcgi-mono-server4
# behind nginx (xsp4 doesn't start on this Mono). Each site is one "/virtual-folder:directory" pair
# of SITES. Build first (dotnet build GraphicsMill.sln). Stop with: hosting/start.sh stop
set -euo pipefail
cd "$(dirname "$0")/.."
PORT="${1:-${GRAPHICSMILL_PORT:-8024}}"
RUN="$PWD/hosting/run"
SITES="/GraphicsMillWebCS:$PWD/024_GraphicsMillWebCS/src,/samples023:$PWD/023_GraphicsMillSamples/src,/GraphicsMillWebVB:$PWD/019_GraphicsMillWebVB/src"

if [ -f "$RUN/nginx.pid" ]; then nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true; fi
if [ -f "$RUN/mono.pid" ]; then kill "$(cat "$RUN/mono.pid")" 2>/dev/null || true; fi
rm -rf "$RUN"
[ "$PORT" = stop ] && exit 0
mkdir -p "$RUN"
sed -e "s|@PORT@|$PORT|g" -e "s|@RUN@|$RUN|g" hosting/nginx.conf > "$RUN/nginx.conf"
mkdir "$RUN/www"
for site in $(echo "$SITES" | tr ',' ' '); do ln -s "${site#*:}" "$RUN/www${site%%:*}"; done
# Mono finds ImageMagick's native library (beside the sites' assemblies) through the library path.
LIBS=$(echo "$SITES" | tr ',' '\n' | sed 's|^[^:]*:\(.*\)|\1/bin|' | paste -sd:)
LD_LIBRARY_PATH="$LIBS" MONO_IOMAP=all setsid fastcgi-mono-server4 --applications="$SITES" --socket="unix:$RUN/mono.sock" \
  --logfile="$RUN/mono.log" < /dev/null > "$RUN/mono.out" 2>&1 &
echo $! > "$RUN/mono.pid"
for i in $(seq 50); do [ -S "$RUN/mono.sock" ] && break; sleep 0.2; done
chmod 666 "$RUN/mono.sock"
nginx -c "$RUN/nginx.conf"
echo "Serving on http://127.0.0.1:$PORT/GraphicsMillWebCS/, http://127.0.0.1:$PORT/GraphicsMillWebVB/ and http://127.0.0.1:$PORT/samples023/"
