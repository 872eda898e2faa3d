#!/usr/bin/env bash
# VisLog's two commands:
#   bash vislog.sh test            builds everything and runs the tests under Xvfb
#   bash vislog.sh start [args]    puts the user's data files in place as an installer would, then
#                                  starts the program under Xvfb, or on $DISPLAY when it is set
#                                  (args go to the program, which loads only those that end with a
#                                  hidden string, so a .VLG model given does not open)
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
export MONO_IOMAP=all
export VISLOG_OPENER_LOG=${VISLOG_OPENER_LOG:-$HOME/.config/VisLog/opener.log}

# The stand-ins for the system's opener and the external programs go first on PATH.
openers() {
  local dir=$ROOT/out/opener
  mkdir -p "$dir" "$(dirname "$VISLOG_OPENER_LOG")"
  for n in xdg-open notepad.exe explorer.exe Explorer.exe Burp.exe; do ln -sf "$ROOT/stubs/opener/opener" "$dir/$n"; done
  export PATH=$dir:$PATH
}

# The user's application-data folder (company, product and version of the program) and the
# folders the program writes into, with the user's copies of the soil list and default library,
# the empty model that New loads and the 3D PDF dialog's starting legend picture (a blank
# placeholder).
install_user_files() {
  local data=$HOME/.config/VisLog/VisLog/1.5
  mkdir -p "$data/Temp" "$data/tmp" "$data/VisLog" "$data/Zalvafen/VisLog/1.5"
  [ -f "$data/SoilsList.dat" ] || cp src/Data/SoilsList.dat "$data/SoilsList.dat"
  [ -f "$data/VisLog/Groups.xml" ] || cp src/Data/DefaultGroupes.txt "$data/VisLog/Groups.xml"
  [ -f "$data/Default.spgl" ] || cp src/Data/DefaultGroupes.txt "$data/Default.spgl"
  cp src/Data/Models/Empty.VLG "$data/tmp/Empty.VLG"
  [ -f "$data/CadLegend.jpg" ] || cp src/Data/CadLegend.jpg "$data/CadLegend.jpg"
}

case "${1:-}" in
  test)
    dotnet build tests/VisLog.Tests.vbproj -nologo -v q
    runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472)
    bin=tests/bin/Debug/net48
    cp -r "$runner"/. "$bin"/
    openers
    (cd "$bin" && xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe VisLog.Tests.dll -parallel none -noappdomain)
    ;;
  start)
    dotnet build src/VisLog.vbproj -nologo -v q
    install_user_files
    openers
    shift
    # An X display already set (a Xvfb of your own) is used; otherwise xvfb-run makes one.
    if [ -n "${DISPLAY:-}" ]; then mono src/bin/Debug/net48/VisLog.exe "$@"
    else xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Debug/net48/VisLog.exe "$@"; fi
    ;;
  *) echo "usage: bash vislog.sh test | start [args]" >&2; exit 2 ;;
esac
