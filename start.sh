#!/bin/bash
# ./start.sh NAME [args]: starts program NAME from out/ under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
name="${1:?usage: ./start.sh NAME [args]}"; shift
case "$name" in
  DeviceAnalytics) exe="out/PrileRex.Device.Analytics.exe" ;;
  VDAClient) exe="out/PrileRex.VDA.exe" ;;
  ProfileEditor) exe="out/ThinKiosk.ProfileEditor.exe" ;;
  *) exe="out/$name.exe" ;;
esac
[ -f "$exe" ] || dotnet build ThinKiosk.sln -nologo -v q -clp:NoSummary >/dev/null
export MONO_IOMAP=all
# Windows folders the programs read through Environ (case-sensitive on Linux); userinit.exe's stand-in is out/system32.
export systemroot="${systemroot:-$PWD/out}" appdata="${appdata:-$HOME/.config}" temp="${temp:-${TMPDIR:-/tmp}}"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a mono "$exe" "$@"
else
  exec mono "$exe" "$@"
fi
