#!/usr/bin/env bash
# Builds every part, stand-in, example and test project (QuaneDex.sln), then runs each test
# assembly under Mono and Xvfb with the xunit console runner. Installs nothing itself.
# -noappdomain: unloading a test domain can leave Mono's runner hung on its timer thread.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build QuaneDex.sln -c Release -nologo -v q -clp:ErrorsOnly || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
status=0
for dll in tests/*/bin/Release/net48/*Tests.dll; do
  xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -parallel none -noshadow -noappdomain 2>&1 | tee -a "$log"
  [ "${PIPESTATUS[0]}" -eq 0 ] || status=1
done
awk -F'[:,]' '/Total: [0-9]+, Errors/ { t += $2; e += $4; f += $6; s += $8 }
  END { printf "%d passed, %d failed, %d skipped\n", t - e - f - s, e + f, s }' "$log"
rm -f "$log"
exit $status
