#!/usr/bin/env bash
# Builds every part in GM.sln and runs the tests, on a clean checkout: installs the Debian
# packages that are missing and starts the services the tests use (see README.md).
set -euo pipefail
cd "$(dirname "$0")"
packages=(mono-complete xvfb xauth python3-aiosmtpd socat mariadb-server)
missing=()
for p in "${packages[@]}"; do dpkg -s "$p" >/dev/null 2>&1 || missing+=("$p"); done
if [ ${#missing[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
fi
export GM_RUN=${GM_RUN:-/tmp/gm-run}
export MONO_IOMAP=all
scripts/smtp-start
dotnet build GM.sln -nologo -v q
xvfb-run -a dotnet test GM.sln --no-build -nologo
