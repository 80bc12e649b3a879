#!/usr/bin/env bash
# Installs what is missing (as root), builds, then runs the tests ("bash run.sh test") or starts
# the program ("bash run.sh"), under Xvfb where there is no display.
set -e
cd "$(dirname "$0")"
pkgs="mono-complete libgdiplus xvfb xauth fonts-ipafont-gothic gcc cups printer-driver-cups-pdf"
dpkg -s $pkgs >/dev/null 2>&1 || { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $pkgs; }
bash stubs/printer.sh
dotnet build tests
screen=(xvfb-run -a -s "-screen 0 1280x800x24")
[ -z "$DISPLAY" ] || screen=()
if [ "$1" = test ]; then
  runner=$(dotnet nuget locals global-packages -l | cut -d' ' -f2)xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
  "${screen[@]}" mono "$runner" tests/bin/Debug/net48/nurie202202.Tests.dll -noshadow
else
  cd src/bin/Debug/net48
  "${screen[@]}" mono nurie202202.exe
fi
