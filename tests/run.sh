#!/usr/bin/env bash
# Builds the three programs, the PBX stand-in and the tests into bin/, then runs the tests with
# Mono inside a network namespace with only loopback up, where ConnME listens on 127.0.0.1.
# Needs root (ip netns) and an X display in DISPLAY (Xvfb). Ends with "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
export XDG_CONFIG_HOME=$(mktemp -d) MONO_IOMAP=all
out=$(mktemp)
ip netns del c2c 2>/dev/null
ip netns add c2c && ip netns exec c2c ip link set lo up || exit 1
ip netns exec c2c mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  bin/C2CAddOn.Tests.dll -noshadow -parallel none < /dev/null | tee "$out"
rc=${PIPESTATUS[0]}
ip netns del c2c
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' "$out" |
  awk '{ print $1 - $2 - $3 " passed, " $2 + $3 " failed" }'
exit $rc
