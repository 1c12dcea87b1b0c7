#!/bin/bash
# Builds and starts Tilt Port under Mono. The handheld's storage card is the folder /Storage Card,
# where the database is made from src/schema.sql when it is missing; the probe stand-in reads the
# file that TILTPORT_PROBE names (stubs/probe.txt unless set).
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q -clp:ErrorsOnly
mkdir -p "/Storage Card"
[ -f "/Storage Card/DB_Tiltport.sdf" ] || sqlite3 "/Storage Card/DB_Tiltport.sdf" < src/schema.sql
export MONO_IOMAP=all TILTPORT_PROBE="${TILTPORT_PROBE:-$PWD/stubs/probe.txt}"
if [ -n "$DISPLAY" ]; then exec mono src/bin/Debug/net48/TiltPort.exe; fi
exec xvfb-run -a mono src/bin/Debug/net48/TiltPort.exe
