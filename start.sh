#!/usr/bin/env bash
# Starts the program: MariaDB (db/start.sh), the service stand-in, then ElreVan under Mono in a
# window on $DISPLAY (an Xvfb display :99 is started when there is none).
set -e
cd "$(dirname "$0")"
db/start.sh
dotnet build ElreVan.slnx -nologo -v q
(cd stubs/services/bin/Debug/net48 && mono ElreVanServices.exe > /tmp/elrevan-services.log 2>&1 &)
if [ -z "$DISPLAY" ]; then
  (Xvfb :99 -screen 0 1280x900x24 > /dev/null 2>&1 &)
  export DISPLAY=:99
  sleep 1
  echo "No display was set: the program runs on Xvfb display :99"
fi
cd 003_ElreVan/src/bin/Debug/net48
exec mono ElreVan.exe
