#!/usr/bin/env bash
# Starts the program: MariaDB when it isn't running, its database when it is missing, the FTP
# server standing for the vendor's (stubs/VendorFtp/start.sh), the build when there is none, then
# BusinessProject.exe under Mono (under Xvfb with openbox where there is no display).
# The arguments go to the program (e.g. "/F FormName", "/D D00001").
set -e
cd "$(dirname "$0")"
pgrep -x mariadbd >/dev/null || service mariadb start
mysql -uroot -e "USE businessproject" 2>/dev/null || mysql -uroot < 001_BusinessProject/src/Database/BusinessProject.sql
stubs/VendorFtp/start.sh
exe=001_BusinessProject/src/bin/Debug/net48/BusinessProject.exe
[ -f "$exe" ] || dotnet build BusinessProject.sln
cd "$(dirname "$exe")"
export MONO_IOMAP=all
[ -n "$DISPLAY" ] && exec mono BusinessProject.exe "$@"
# Xvfb has no window manager; openbox gives the forms their Activated event (/AUTOVALIDATION, /LOGIN).
exec xvfb-run -a bash -c 'openbox >/dev/null 2>&1 & exec mono BusinessProject.exe "$@"' run "$@"
