#!/usr/bin/env bash
# Builds and starts the program under Mono with the device stand-in playing the controller on
# COM1 and the Learning Station on COM2. Arguments go to the program (e.g. a .cfg path).
#   CONTROLLER_IMAGE  the controller's stored configuration image (default: stubs/controller.img)
#   CAPTURES          the Learning Station's captures file (default: stubs/captures.txt)
#   LS_VERSION        the Learning Station firmware version the stand-in reports (default: 171)
set -e
# A relative path names the file from the folder where this is run, not the one it changes to.
args=()
for arg in "$@"; do
  [[ "$arg" = /* ]] || arg="$PWD/$arg"
  args+=("$arg")
done
cd "$(dirname "$0")/.."
dotnet build -v q -nologo src/ConcertoConfigurator.vbproj
dotnet build -v q -nologo stubs/DeviceStandIn/DeviceStandIn.vbproj
standin=stubs/DeviceStandIn/bin/Debug/net48/DeviceStandIn.exe
mono "$standin" controller 4001 "${CONTROLLER_IMAGE:-stubs/controller.img}" &
controller=$!
mono "$standin" learning 4002 "${CAPTURES:-stubs/captures.txt}" "${LS_VERSION:-171}" &
learning=$!
trap 'kill $controller $learning 2>/dev/null' EXIT
export COM1=127.0.0.1:4001 COM2=127.0.0.1:4002 MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Debug/net48/ConcertoConfigurator.exe "${args[@]}"
else
  xvfb-run -a mono src/bin/Debug/net48/ConcertoConfigurator.exe "${args[@]}"
fi
