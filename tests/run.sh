#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build QBPOSConsignment.slnx -nologo -v q
export MONO_IOMAP=all LANG=en_US.UTF-8
# My.Settings (user.config) lives under XDG_DATA_HOME under Mono: keep the tests' copy out of $HOME.
export XDG_DATA_HOME="$(mktemp -d)"
# -noreset: the X server resets when its last client leaves, and Mono's Windows Forms opens and closes
# connections just before the one it keeps, which then now and then finds the server resetting and
# fails ("Could not open display") for the rest of the run.
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/QBPOSConsignment.Tests/bin/Debug/net48/QBPOSConsignment.Tests.dll "$@"
