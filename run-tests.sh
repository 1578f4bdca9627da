#!/usr/bin/env bash
# Builds the whole solution and runs every test project in it under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Enterprise.sln -c Debug -nologo -v q
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
dlls=()
for p in $(dotnet sln Enterprise.sln list | tr '\\' '/' | grep '^tests/'); do
  n=$(basename "$p" | sed 's/\.[a-z]*proj$//')
  dlls+=("$(dirname "$p")/bin/Debug/net48/$n.dll")
done
out=$(mktemp)
set +e
xvfb-run -a mono "$runner" "${dlls[@]}" -noshadow -parallel none 2>&1 | tee "$out"
rc=${PIPESTATUS[0]}
set -e
awk -F'[:,]' '/Total: /{t+=$2; f+=$4+$6} END{print t-f " passed, " f " failed"}' "$out"
rm -f "$out"
exit "$rc"
