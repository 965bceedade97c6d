#!/usr/bin/env bash
# Starts the program: MariaDB with the stand-in host's database, the update page stand-in, then the
# stand-in Control Center host's window (under Xvfb when there is no display).
# With --test it builds everything and runs the tests instead.
set -e
cd "$(dirname "$0")/.."
mysqladmin ping --silent >/dev/null 2>&1 || service mariadb start
mysql < stubs/Host/host.sql
mysql -e "CREATE USER IF NOT EXISTS 'operators'@'localhost' IDENTIFIED BY 'operators'; GRANT ALL ON *.* TO 'operators'@'localhost';"
if [ "$1" = --test ]; then
  exec xvfb-run -a dotnet test tests/Tests.vbproj
fi
dotnet build -nologo -v q stubs/UpdatePage/UpdatePage.vbproj
dotnet build -nologo -v q stubs/Host/Host.vbproj
mono stubs/UpdatePage/bin/Debug/net48/UpdatePage.exe 8085 stubs/UpdatePage/latest-version.txt &
trap 'kill $!' EXIT
export http_proxy=http://127.0.0.1:8085
if [ -n "$DISPLAY" ]; then
  mono stubs/Host/bin/Debug/net48/Host.exe
else
  xvfb-run -a mono stubs/Host/bin/Debug/net48/Host.exe
fi
