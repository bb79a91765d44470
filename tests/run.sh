#!/usr/bin/env bash
# Builds the program and the tests, then runs the tests under Mono and Xvfb inside a network
# namespace of their own, with a fresh HOME: loopback plus a veth pair (10.99.0.1/24, 10.99.0.2/24) for hardware mode.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build -nologo -v q tests/BelmeRix.Tests/BelmeRix.Tests.vbproj
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
# The program keeps its data folders under HOME: the tests get a fresh one.
export HOME=$(mktemp -d)
exec unshare -n bash -c '
  ip link set lo up
  ip link add eth0 type veth peer name eth1
  ip addr add 10.99.0.1/24 dev eth0; ip addr add 10.99.0.2/24 dev eth1
  ip link set eth0 up; ip link set eth1 up
  cd tests/BelmeRix.Tests/bin/Debug/net48
  MONO_IOMAP=all xvfb-run -a mono "'"$runner"'" BelmeRix.Tests.dll -noshadow "$@"' -- "$@"
