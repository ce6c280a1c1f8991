#!/bin/bash
# ./start.sh NAME [args]: starts program NAME from out/ under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
name="${1:?usage: ./start.sh NAME [args]}"; shift
case "$name" in
  DeviceAnalytics) exe="out/PrileRex.Device.Analytics.exe" ;;
  VDAClient) exe="out/PrileRex.VDA.exe" ;;
  *) exe="out/$name.exe" ;;
esac
[ -f "$exe" ] || dotnet build ThinKiosk.sln -nologo -v q -clp:NoSummary >/dev/null
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a mono "$exe" "$@"
else
  exec mono "$exe" "$@"
fi
