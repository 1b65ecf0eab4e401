#!/usr/bin/env bash
# Installs what this machine lacks (Mono with Windows Forms and the Visual Basic runtime, Xvfb),
# builds every project of TMS_Sample.slnx and runs every test assembly under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || [ ! -d /usr/lib/mono/gac/Microsoft.VisualBasic ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth >/dev/null
fi
dotnet build TMS_Sample.slnx -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0
failed=0
for dll in */tests/bin/Debug/net48/*.Tests.dll */tests/*/bin/Debug/net48/*.Tests.dll; do
  out=$(xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -parallel none 2>&1) || true
  echo "$out"
  summary=$(echo "$out" | grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' | tail -1 || true)
  if [ -z "$summary" ]; then
    failed=$((failed + 1))
    continue
  fi
  set -- $(echo "$summary" | grep -oE '[0-9]+')
  passed=$((passed + $1 - $2 - $3 - $4))
  failed=$((failed + $2 + $3))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
