#!/usr/bin/env bash
# Starts one program under Mono, in the current folder: ./start.sh 001|002|002cs|003|004
# The driver stand-in lies beside each program; it reads documents from $BANK_DRIVER_FEED,
# or ./feed, and the program writes ScanResult/ here.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
case "${1:-}" in
  001) exe=001_TMSSampleTMSSample/src/bin/Debug/net48/TMSSampleTMSSample.exe ;;
  002) exe=002_TMSSample/src/bin/Debug/net48/App.exe ;;
  002cs) exe=002_TMSSample/src/cs/bin/Debug/net48/TMS_SampleCs.exe ;;
  003) exe=003_TMSSample/src/bin/Debug/net48/TMS_Sample.exe ;;
  004) exe=004_TMSSample/src/bin/Debug/net48/TMSSample004.exe ;;
  *) echo "usage: $0 001|002|002cs|003|004" >&2; exit 2 ;;
esac
exec mono "$root/$exe"
