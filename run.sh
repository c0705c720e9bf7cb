#!/usr/bin/env bash
# Builds the program and runs it with what it needs: MariaDB holding the database named in
# stubs/gescol.ini, the DTE capture service stand-in (stubs/CapturaDte) and stubs/explorer.exe.
#   bash run.sh        starts the program on $DISPLAY with the sample pending document
#   bash run.sh test   builds and runs the tests under Xvfb
set -e
cd "$(dirname "$0")"
pids=
trap 'kill $pids 2>/dev/null' EXIT
if ! service mariadb status >/dev/null; then
  service mariadb start
  pids=$(cat /run/mysqld/mysqld.pid)
fi
db=$(tail -c +27 stubs/gescol.ini | head -c 9)
mysql -e "CREATE DATABASE IF NOT EXISTS $db;
  CREATE USER IF NOT EXISTS 'YOUR_DB_USER'@'localhost' IDENTIFIED BY 'YOUR_DB_PASSWORD';
  GRANT ALL ON $db.* TO 'YOUR_DB_USER'@'localhost';"
mysql "$db" < src/fnza_temp_boleta_electronica.sql

dotnet build stubs/CapturaDte -o build/stubs
url=$(grep -o 'http://localhost:[0-9]*/' src/App.config)
mono build/stubs/CapturaDte.exe "$url" & pids="$pids $!"
export PATH="$PWD/stubs:$PATH"

if [ "$1" = test ]; then
  dotnet build tests -o build/tests
  cp stubs/gescol.ini 'build/tests/C:\Windows\gescol.ini'
  cd build/tests
  xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" WindowsApplication2.Tests.dll
else
  mysql "$db" < stubs/pendiente.sql
  dotnet build src -o build/app
  cp stubs/gescol.ini 'build/app/C:\Windows\gescol.ini'
  cd build/app
  mono WindowsApplication2.exe
fi
