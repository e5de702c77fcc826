#!/bin/bash
# Builds the loader and 001_FTProg's console tool, lays out what the installer would, then starts
# the loader: on $DISPLAY when set, else under Xvfb (xvfb-run).
#   bash start.sh               the plain edition
#   bash start.sh dealer        DealerVersion on (ASC/Dealer menu and tool strip)
#   bash start.sh production    ProductionVersion on (Production menu and tool strip)
#   bash start.sh dealer production   both
set -e
cd "$(dirname "$0")"
command -v zip >/dev/null || { apt-get update -q && apt-get install -y -q zip; }

dotnet build ../001_FTProg/src/FT_Prog_CmdLine/FT_Prog_CmdLine.csproj -c Release -nologo -v q
dotnet build src/PelreVel0betaP.vbproj -c Release -nologo -v q
bin=$PWD/src/bin/Release/net48
tool=$PWD/../001_FTProg/src/FT_Prog_CmdLine/bin/Release/net48

# The installer's layout. The program runs in its own folder; under Mono a path with backslashes,
# such as C:\WINDOWS\melmeza_exes\FT_Prog-CmdLine.zip, is one file name in the working folder.
stage=$(mktemp -d)
cp "$tool/FT_PROG-CmdLine.exe" "$stage/FT_Prog-CmdLine.exe"
cp "$tool/FT_PROG-CmdLine.exe.config" "$stage/FT_Prog-CmdLine.exe.config"
cp "$tool"/*.dll "$stage/"
rm -f "$bin/C:\\WINDOWS\\melmeza_exes\\FT_Prog-CmdLine.zip"
(cd "$stage" && zip -q -j "$bin/C:\\WINDOWS\\melmeza_exes\\FT_Prog-CmdLine.zip" *)
rm -rf "$stage"

# "Send Code to DCS Commander" starts C:\windows\melmeza_exes\DCZU Boot Strap Loader.exe: Mono finds
# that literal name in the working folder, then runs the file at the same path with "/" separators.
# Both hold the loader's stand-in (stubs/DCZULoader).
dotnet build stubs/DCZULoader/DCZULoader.vbproj -c Release -nologo -v q
mkdir -p "$bin/C:/windows/melmeza_exes"
for f in "$bin/C:/windows/melmeza_exes/DCZU Boot Strap Loader.exe" "$bin/C:\\windows\\melmeza_exes\\DCZU Boot Strap Loader.exe"; do
  cp stubs/DCZULoader/bin/Release/net48/DCZULoader.exe "$f" && chmod +x "$f"
done

# The editions are application-scoped settings: they are set in the program's .config.
for s in DealerVersion ProductionVersion; do
  v=False
  for a in "$@"; do [ "${s,,}" = "${a,,}version" ] && v=True; done
  sed -i "/<setting name=\"$s\"/{n;s|<value>.*</value>|<value>$v</value>|}" "$bin/PelreVel0betaP.exe.config"
done

# The TIU stand-in (stubs/TIUStandIn: the interface unit with one engine behind it) on a
# pseudo-terminal linked as /dev/ttyS<N>, and the library that lets Mono's SerialPort open that
# (stubs/ptyioctl, which also makes ReadExisting on it return at once, as on Windows). TIU_STANDIN=off leaves it out; TIU_STANDIN_PORT and TIU_STANDIN_STATE choose
# its port and its state folder (default ~/.tiu-standin). It stops when the program ends.
if [ "$TIU_STANDIN" != off ]; then
  dotnet build stubs/TIUStandIn/TIUStandIn.vbproj -c Release -nologo -v q
  bash stubs/ptyioctl/build.sh
  standin_log=$(mktemp)
  mono stubs/TIUStandIn/bin/Release/net48/TIUStandIn.exe >"$standin_log" 2>&1 &
  standin=$!
  trap 'kill $standin 2>/dev/null' EXIT
  until grep -q "ready on" "$standin_log" || ! kill -0 $standin 2>/dev/null; do sleep 0.2; done
  cat "$standin_log"
  export LD_PRELOAD="$PWD/stubs/ptyioctl/libptyioctl.so"
fi

# The dealer's log is "<StartupPath>\<number>.txt": under Mono the name "net48\<number>.txt" beside the
# net48 folder. The login looks for other dealers' logs in the folder "<StartupPath>\": lay that out
# as a link to the folder that holds the logs.
ln -sfn . "$(dirname "$bin")/$(basename "$bin")\\"

# With no sound card, a null ALSA output (stubs/nullsound), so the program's sounds end at once.
[ -e /dev/snd ] || export ALSA_CONFIG_PATH="$PWD/stubs/nullsound/asound.conf"

cd "$bin"
if [ -n "$DISPLAY" ]; then
  mono PelreVel0betaP.exe
else
  xvfb-run -a -s "-screen 0 1280x1024x24" mono PelreVel0betaP.exe
fi
