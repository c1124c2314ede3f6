#!/usr/bin/env bash
# Starts a program of this repository in drive/, the working folder that stands for drive C:.
#   ./run.sh uninstaller   the uninstaller under drive/C:\Program Files (x86)\ES-Music or C:\Program Files\ES-Music
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
export PATH="$root/stubs:$PATH"
mkdir -p "$root/drive"
cd "$root/drive"
case "${1:-}" in
  uninstaller)
    for folder in 'C:\Program Files (x86)\ES-Music' 'C:\Program Files\ES-Music'; do
      [ -f "$folder\\esmp_uninstaller.exe" ] && exec mono "$folder\\esmp_uninstaller.exe"
    done
    echo "run.sh: no uninstaller is installed in $root/drive" >&2; exit 1 ;;
  *) echo "usage: ./run.sh uninstaller" >&2; exit 2 ;;
esac
