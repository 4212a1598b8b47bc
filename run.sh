#!/usr/bin/env bash
# talriTec installer, on Debian with Mono.
#   ./run.sh test    installs what is missing, builds, starts MariaDB (and Xvfb without a display)
#                    and runs the tests
#   ./run.sh start   the same, then starts the web services stand-in and the installer
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"

# The admin base and its login; the web services stand-in hands them to the program.
ADMIN_DB=melroNorAdmin ADMIN_LOGIN=melroNor ADMIN_PASSWORD=melroNor-admin
PREFIX=http://127.0.0.1:8097/   # the port of src/app.config

install() {
  local missing=()
  command -v mono >/dev/null || missing+=(mono-complete)
  command -v Xvfb >/dev/null || missing+=(xvfb)
  command -v gcc >/dev/null || missing+=(gcc)
  command -v zip >/dev/null || missing+=(zip)
  [ -x /usr/sbin/mariadbd ] || missing+=(mariadb-server)
  if [ ${#missing[@]} -gt 0 ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${missing[@]}"
  fi
}

database() {
  service mariadb start >/dev/null
  mariadb -e "CREATE DATABASE IF NOT EXISTS $ADMIN_DB;
    CREATE USER IF NOT EXISTS '$ADMIN_LOGIN'@'%' IDENTIFIED BY '$ADMIN_PASSWORD';
    GRANT ALL PRIVILEGES ON *.* TO '$ADMIN_LOGIN'@'%';"
  mariadb "$ADMIN_DB" < src/sql/admin.sql
}

display() {
  if [ -z "${DISPLAY:-}" ]; then
    # An Xvfb already on :99 makes this one exit, and is used.
    Xvfb :99 -screen 0 1024x768x24 >/dev/null 2>&1 &
    sleep 2
    export DISPLAY=:99
  fi
}

install
case "${1:-}" in
  test)
    dotnet build tests/talriTec.Tests.vbproj -nologo -v q
    database
    display
    mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe" \
      tests/bin/Debug/net48/talriTec.Tests.dll -parallel none -noshadow | tee tests/bin/xunit.log
    # xunit's "Total: N, Errors: N, Failed: N, Skipped: N" as a plain closing line.
    tr -d , < tests/bin/xunit.log | awk '$2 == "Total:" { print $3-$5-$7-$9 " passed, " $5+$7 " failed, " $9 " skipped" }'
    ;;
  start)
    dotnet build stubs/Services/WebServices.vbproj -nologo -v q
    database
    display
    mkdir -p cabs run
    mono stubs/Services/bin/Debug/net48/WebServices.exe "$PREFIX" "$root/cabs" 127.0.0.1 "$ADMIN_DB" "$ADMIN_LOGIN" "$ADMIN_PASSWORD" &
    services=$!
    trap 'kill $services 2>/dev/null' EXIT
    cd run
    mono "$root/src/bin/Debug/net48/talriTec.exe"
    ;;
  *) echo "usage: $0 test|start" >&2; exit 2 ;;
esac
