#!/bin/sh
# Starts 011_XCPro35Demoaspnet: Debian's mono-fastcgi-server4 with the app (src/, built into src/bin/)
# behind nginx, both on 127.0.0.1. Usage: start.sh [HTTP port, 8011] [FastCGI port, 9011]
# Then open http://127.0.0.1:8011/frmMain.aspx. Ctrl-C (or SIGTERM) stops both.
PORT=${1:-8011}
FCGI=${2:-9011}
HERE=$(cd "$(dirname "$0")" && pwd)
APP=$(cd "$HERE/../src" && pwd)
RUN=${TMPDIR:-/tmp}/xcpro35-aspnet-$PORT
mkdir -p "$RUN"
sed -e "s|@PORT@|$PORT|g" -e "s|@FCGI@|$FCGI|g" -e "s|@RUN@|$RUN|g" -e "s|@APP@|$APP|g" "$HERE/nginx.conf" > "$RUN/nginx.conf"
# the code joins some paths with backslashes (common.cs, frmMerge, frmExtractImages): Mono maps them
export MONO_IOMAP=all
fastcgi-mono-server4 /applications=/:"$APP" /socket=tcp:127.0.0.1:$FCGI > "$RUN/fastcgi.log" 2>&1 &
FPID=$!
nginx -e "$RUN/nginx-error.log" -c "$RUN/nginx.conf" &
NPID=$!
trap 'kill $NPID $FPID 2>/dev/null; wait; exit 0' INT TERM
echo "011_XCPro35Demoaspnet on http://127.0.0.1:$PORT/frmMain.aspx"
wait $NPID
kill $FPID 2>/dev/null
wait
