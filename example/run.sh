#!/bin/bash
# Starts the example host on the current display: MariaDB with the schema and sample (sql/db.sh),
# a working copy of the web-service stand-in's sample registry in .db/, the settings of this
# computer (the registry's path as the service address 00/132, eligibility use 0002/77 = Y), then
# builds and runs the host, whose folder holds the native stand-ins libWebService.so and libNHISLib.so.
set -e
cd "$(dirname "$0")/.."
bash sql/db.sh start
[ -f .db/registry.txt ] || cp sql/registry.txt sql/registry.txt.adm .db/
host=$(hostname)
mariadb --no-defaults --socket=.db/run/mysql.sock -uroot callato -e "
  REPLACE INTO svrsetup VALUES ('00', '132', '$PWD/.db/registry.txt');
  REPLACE INTO clisetup VALUES ('$host', '0002', '77', 'Y'), ('$host', '0002', '102', 'PC1');"
dotnet build example/callaToHost.vbproj -v q -nologo
cd example/bin/Debug/net48
LANG=C.UTF-8 exec mono callaToHost.exe
