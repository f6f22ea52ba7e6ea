#!/bin/sh
# Builds the site and the tests, starts the site the README's way with a new mail store, and runs the tests.
set -e
top=$(cd "$(dirname "$0")" && pwd)
dotnet build "$top/src/App.vbproj" -nologo -v q
dotnet build "$top/tests/Tests.vbproj" -nologo -v q
store=$(mktemp -d)
mkdir -p "$store/example.com/alice/Inbox"
port=${PORT:-8090}
PICKUP_DIR="$store/pickup" setsid "$top/start.sh" "$store" "$port" > "$store/site.log" 2>&1 &
site=$!
trap 'kill $site 2>/dev/null' INT TERM
for i in $(seq 60); do curl -s -o /dev/null "http://127.0.0.1:$port/Login.aspx" && break; sleep 1; done
SITE_URL="http://127.0.0.1:$port" MAIL_ROOT="$store" PICKUP_DIR="$store/pickup" \
  mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" "$top/tests/bin/Tests.dll" -parallel none "$@" && rc=0 || rc=$?
kill $site
wait $site || true
rm -rf "$store"
exit $rc
