#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build QBPOSConsignment.slnx -nologo -v q
export MONO_IOMAP=all LANG=en_US.UTF-8
# My.Settings (user.config) lives under XDG_DATA_HOME under Mono: keep the tests' copy out of $HOME.
export XDG_DATA_HOME="$(mktemp -d)"
xvfb-run -a mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/QBPOSConsignment.Tests/bin/Debug/net48/QBPOSConsignment.Tests.dll "$@"
