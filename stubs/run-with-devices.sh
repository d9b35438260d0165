#!/usr/bin/env bash
# Starts the device stand-in (stubs/DeviceStandIn, devices.txt) and the program pointed at its
# shared address instead of the broadcast address and the device query group.
set -euo pipefail
cd "$(dirname "$0")/.."
shared=${SHARED_ADDRESS:-127.0.0.255}
dotnet build RalvaNor.slnx -v q -nologo
run=$(mktemp -d)
cp -r src/bin/Debug/net48/. "$run"
sed -i -e "s/255\.255\.255\.255/$shared/" -e "s/224\.0\.5\.128/$shared/" "$run/RalvaNor.exe.config"
mono stubs/DeviceStandIn/bin/Debug/net48/DeviceStandIn.exe stubs/DeviceStandIn/devices.txt "$shared" &
standin=$!
trap 'kill $standin' EXIT
sleep 1
MONO_IOMAP=all mono "$run/RalvaNor.exe"
