#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build QBPOSConsignment.slnx -nologo -v q
export MONO_IOMAP=all LANG=en_US.UTF-8
# My.Settings (user.config) lives under XDG_DATA_HOME under Mono: keep the tests' copy out of $HOME.
export XDG_DATA_HOME="$(mktemp -d)"
# An X server of the tests' own: it picks a free display itself and names it once it answers, so no
# other run can share it (xvfb-run -a can hand two runs the same display) and the tests start after it.
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$XDG_DATA_HOME/display" 2>/dev/null &
trap "kill $! 2>/dev/null" EXIT
for i in $(seq 300); do [ -s "$XDG_DATA_HOME/display" ] && break; sleep 0.1; done
export DISPLAY=":$(head -1 "$XDG_DATA_HOME/display")"
mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/QBPOSConsignment.Tests/bin/Debug/net48/QBPOSConsignment.Tests.dll "$@"
