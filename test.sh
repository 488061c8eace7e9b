#!/usr/bin/env bash
# Builds every part in GM.sln and the stand-ins, and runs the tests, on a clean checkout: installs
# the Debian packages that are missing and starts the services the tests use (see README.md).
set -euo pipefail
cd "$(dirname "$0")"
packages=(mono-complete xvfb xauth python3-aiosmtpd socat mariadb-server iproute2 openssl xdg-utils)
missing=()
for p in "${packages[@]}"; do dpkg -s "$p" >/dev/null 2>&1 || missing+=("$p"); done
if [ ${#missing[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
fi
export GM_RUN=${GM_RUN:-/tmp/gm-run}
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
# Everything that needs the package registry is built here; the tests then run in the "gm"
# network namespace, where the services start on its loopback.
dotnet build GM.sln -nologo -v q
dotnet build stubs/SqlServer/SqlServer.vbproj -c Release -nologo -v q
for p in stubs/eRes/eRes.vbproj stubs/In1/In1.vbproj stubs/hotelsetup/HotelSetup.vbproj stubs/media/src/MediaStandIn.vbproj; do
  dotnet build "$p" -nologo -v q
done
scripts/gm-netns bash -c 'scripts/smtp-start && stubs/SqlServer/start && xvfb-run -a dotnet test GM.sln --no-build -nologo'
