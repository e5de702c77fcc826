#!/bin/bash
# Installs what is needed, builds both programs (with their stand-ins) and runs all tests.
set -e
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth gcc; do dpkg -s $p >/dev/null 2>&1 || need="$need $p"; done
if [ -n "$need" ]; then apt-get update -q && apt-get install -y -q $need; fi
for p in $(ls */src/*/*.csproj */src/*.vbproj */stubs/*/*.csproj */stubs/*/*.vbproj */tests/*.csproj */tests/*.vbproj 2>/dev/null); do
  dotnet build "$p" -c Release -nologo -v q
done
for f in */stubs/*/build.sh; do [ -f "$f" ] && bash "$f"; done
# Lets Mono's SerialPort open the TIU stand-in's pseudo-terminal (002_PelreVel0betaP/stubs/ptyioctl)
# and read it as on Windows.
export LD_PRELOAD="$PWD/002_PelreVel0betaP/stubs/ptyioctl/libptyioctl.so"
# With no sound card, a null ALSA output (002_PelreVel0betaP/stubs/nullsound) for Mono's SystemSounds.
[ -e /dev/snd ] || export ALSA_CONFIG_PATH="$PWD/002_PelreVel0betaP/stubs/nullsound/asound.conf"
runner=$(ls -d ${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0; rc=0
for dll in */tests/bin/Release/net48/*.Tests.dll; do
  out=$(cd "$(dirname "$dll")" && xvfb-run -a mono "$runner" "$(basename "$dll")" -noshadow -parallel none 2>&1) || rc=1
  echo "$out"
  t=$(echo "$out" | sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' | tail -1)
  [ -n "$t" ] || { rc=1; continue; }
  set -- $t; passed=$((passed + $1 - $2 - $3 - $4)); failed=$((failed + $2 + $3))
done
echo "$passed passed, $failed failed"
exit $rc
