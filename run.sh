#!/usr/bin/env bash
# Starts a program of this repository in drive/, the working folder that stands for drive C:.
#   ./run.sh               builds and starts the installer
#   ./run.sh uninstaller   starts the uninstaller that the installer put in drive/
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
export PATH="$root/stubs:$PATH"
mkdir -p "$root/drive"
cd "$root/drive"
case "${1:-installer}" in
  installer)
    dotnet build --nologo -v q "$root/002_My/src" >/dev/null
    # Mono runs Process.Start("C:\Program Files\ES-Music\ES-Music Player.exe") from
    # "/Program Files/ES-Music/ES-Music Player.exe": link it to the copy that Install writes here.
    for folder in 'Program Files' 'Program Files (x86)'; do
      mkdir -p "/$folder/ES-Music"
      ln -sfn "$root/drive/C:\\$folder\\ES-Music\\ES-Music Player.exe" "/$folder/ES-Music/ES-Music Player.exe"
    done
    exec mono "$root/002_My/src/bin/Debug/net48/App.exe" ;;
  uninstaller)
    for folder in 'C:\Program Files (x86)\ES-Music' 'C:\Program Files\ES-Music'; do
      [ -f "$folder\\esmp_uninstaller.exe" ] && exec mono "$folder\\esmp_uninstaller.exe"
    done
    echo "run.sh: no uninstaller is installed in $root/drive" >&2; exit 1 ;;
  *) echo "usage: ./run.sh [installer|uninstaller]" >&2; exit 2 ;;
esac
