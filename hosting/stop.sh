#!/bin/sh
# Stops what start.sh started.
here=$(cd "$(dirname "$0")" && pwd); run=${RUN_DIR:-$here/run}
[ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")"
[ -f "$run/fastcgi.pid" ] && kill "$(cat "$run/fastcgi.pid")"
rm -f "$run/nginx.pid" "$run/fastcgi.pid"
