#!/usr/bin/env bash
# Builds and starts the site on a fresh copy of the database, runs the browser tests against it and
# stops what it started.
set -e
root=$(cd "$(dirname "$0")" && pwd)
rm -f "$root/src/App_Data/PasswordResetPortal.db"
find "$root/src/images/logos" -type f ! -name portal_logo.png -delete
trap '"$root/start.sh" stop' EXIT
"$root/start.sh"
dotnet test "$root/tests/SystemSettingsTests.vbproj"
