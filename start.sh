#!/bin/sh
# Starts the site on 127.0.0.1: nginx in front of the Mono FastCGI server, with the given mail store.
# Usage: ./start.sh <mail-store-folder> [port]   (pickup folder: $PICKUP_DIR, else <mail-store-folder>/Pickup)
set -e
[ -n "$1" ] || { echo "usage: $0 <mail-store-folder> [port]" >&2; exit 2; }
top=$(cd "$(dirname "$0")" && pwd)
store=$(mkdir -p "$1" && cd "$1" && pwd)
port=${2:-8080}
fcgi_port=$((port + 1000))
pickup=${PICKUP_DIR:-$store/Pickup}
mkdir -p "$pickup"
run=$(mktemp -d)
chmod 755 "$run"  # nginx workers write request bodies here
cat > "$top/src/local.config" <<CONF
<appSettings>
  <add key="MailRoot" value="$store" />
  <add key="PickupFolder" value="$pickup" />
</appSettings>
CONF
sed "s|@PORT@|$port|g; s|@FCGI_PORT@|$fcgi_port|g; s|@RUN@|$run|g" "$top/host/nginx.conf" > "$run/nginx.conf"
export MONO_IOMAP=all
fastcgi-mono-server4 /applications=/:"$top/src" /socket=tcp:127.0.0.1:$fcgi_port > "$run/fastcgi.log" 2>&1 &
fcgi=$!
nginx -c "$run/nginx.conf" -p "$run" &
web=$!
trap 'kill $fcgi $web 2>/dev/null; rm -rf "$run"; exit' EXIT INT TERM
echo "site: http://127.0.0.1:$port/  sign in: http://127.0.0.1:$port/Login.aspx?Mailbox=<mailbox>&Postoffice=<postoffice>"
wait
