#!/usr/bin/env bash
# Starts the program: MariaDB when it isn't running, its database when it is missing, the FTP
# server standing for the vendor's (stubs/VendorFtp/start.sh), the build when there is none, then
# BusinessProject.exe under Mono (under Xvfb where there is no display).
# The arguments go to the program (e.g. "/F FormName", "/D D00001").
set -e
cd "$(dirname "$0")"
pgrep -x mariadbd >/dev/null || service mariadb start
mysql -uroot -e "USE businessproject" 2>/dev/null || mysql -uroot < 001_BusinessProject/src/Database/BusinessProject.sql
stubs/VendorFtp/start.sh
exe=001_BusinessProject/src/bin/Debug/net48/BusinessProject.exe
[ -f "$exe" ] || dotnet build BusinessProject.sln
cd "$(dirname "$exe")"
[ -n "$DISPLAY" ] || xvfb="xvfb-run -a"
MONO_IOMAP=all exec $xvfb mono BusinessProject.exe "$@"
