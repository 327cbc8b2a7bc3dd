#!/usr/bin/env bash
# Builds the site and its tests, starts the site the way start.sh does on a port of its own
# (TEST_PORT, default 8090), runs the tests against it, and stops it.
set -euo pipefail
cd "$(dirname "$0")"
export PORT=${TEST_PORT:-8090}
export SITE_URL=http://127.0.0.1:$PORT
setsid ./start.sh &
site=$!
trap 'kill -- -$site 2>/dev/null || true' EXIT
until curl -s -o /dev/null "$SITE_URL/signin.aspx"; do
    kill -0 $site || exit 1
    sleep 1
done
dotnet test tests/Tests.vbproj -nologo
