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
[ -f "$exe" ] || dotnet build ThinKiosk.sln -c Release -nologo -v q -clp:NoSummary >/dev/null
export MONO_IOMAP=all
# Windows folders and session variables, under each name the programs read them through Environ (case-sensitive
# on Linux); userinit.exe's stand-in is out/system32. A Windows account always has its folders: they are made here.
export systemroot="${systemroot:-$PWD/out}" appdata="${appdata:-$HOME/.config}" temp="${temp:-${TMPDIR:-/tmp}}"
export localappdata="${localappdata:-$HOME/.local/share}" windir="$systemroot" APPDATA="$appdata" Appdata="$appdata"
export ProgramFiles="${ProgramFiles:-$PWD/out}" ProgramW6432="${ProgramW6432:-$PWD/out}"
export Username="${Username:-$(id -un)}" UserDomain="${UserDomain:-$(uname -n)}"
mkdir -p "$appdata" "$localappdata" "$temp"
# A Windows user always has a UI culture; under the C locale Mono has none.
case "${LANG:-C}" in C|C.*|POSIX) export LANG=en_US.UTF-8 ;; esac
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a mono "$exe" "$@"
else
  exec mono "$exe" "$@"
fi
