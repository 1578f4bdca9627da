#!/usr/bin/env bash
# Builds the whole solution and runs every test project in it under Mono and Xvfb.
# The xunit console runner is copied into each test project's output folder and started from
# there, so Application.StartupPath is that folder (the programs read their data beside the exe).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# A native crash is reported without Mono's crash dumper, which can hang the process.
export MONO_DEBUG=no-gdb-backtrace
dotnet build Enterprise.sln -c Debug -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472"
out=$(mktemp)
rc=0
for p in $(dotnet sln Enterprise.sln list | tr '\\' '/' | grep '^tests/'); do
  n=$(basename "$p" | sed 's/\.[a-z]*proj$//')
  bin="$(dirname "$p")/bin/Debug/net48"
  cp -u "$runner"/xunit.console.exe "$runner"/xunit.console.exe.config "$runner"/xunit.runner.*.dll "$bin/"
  [ -e "$bin/xunit.abstractions.dll" ] || cp "$runner/xunit.abstractions.dll" "$bin/"
  # A runner that Mono or libgdiplus kills (a signal, or a hang ended by timeout) runs once more; a failed test does not.
  # Only the last run's summary is counted.
  for try in 1 2; do
    r=0
    (cd "$bin" && timeout -k 30 1500 xvfb-run -a mono xunit.console.exe "$n.dll" -noshadow -parallel none) 2>&1 | tee "$out.run" || r=$?
    [ "$r" -gt 128 ] || [ "$r" -eq 124 ] || break
    echo "$n: the test runner died (exit $r)"
  done
  cat "$out.run" >> "$out"
  [ "$r" -eq 0 ] || rc=1
done
awk -F'[:,]' '/Total: /{t+=$2; f+=$4+$6} END{print t-f " passed, " f " failed"}' "$out"
rm -f "$out" "$out.run"
exit "$rc"
