#!/usr/bin/env bash
# Builds, then starts the contribution-data service stand-in (stubs/ServiceStandIn) and the program under a display:
# the one in DISPLAY, else a virtual one (xvfb-run). The stand-in stops when the program ends.
set -e
cd "$(dirname "$0")"
dotnet build UniEMensIndiv.sln -nologo -v q
export MONO_IOMAP=all
(cd stubs/ServiceStandIn/bin/Debug/net48 && exec mono ServiceStandIn.exe) &
standin=$!
trap 'kill $standin 2>/dev/null' EXIT
sleep 2
cd UniEMensIndiv/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then mono UniEMensIndiv.exe; else xvfb-run -a mono UniEMensIndiv.exe; fi
