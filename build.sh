#!/bin/bash
# Builds every part into install/ and runs all the tests under Mono (windows on Xvfb).
set -e
cd "$(dirname "$0")"
dotnet build torvolio.sln -nologo -v q
export MONO_IOMAP=all
# The parts run `sc` and `services.msc`: the service-control stand-in lies in install/.
export PATH="$PWD/install:$PATH"
# The ACT! stand-in's installation: records the ACT! version in the registry, as an ACT! install would.
mono install/ActSetup.exe
# The installer's step: records the install folder in the registry.
mono install/Install.exe
# A Windows user always has a Desktop folder; Mono's file dialogs fall back to it.
mkdir -p "$HOME/Desktop"
if [ -z "$DISPLAY" ]; then
  Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  XVFB=$!
  trap 'kill $XVFB 2>/dev/null' EXIT
  export DISPLAY=:97
  sleep 1
fi
RUNNER=$(ls ${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
set +e
mono "$RUNNER" tests/*/bin/*.Tests.dll tests/*/bin/*.Tests.exe -parallel none -noshadow -xml install/TestResults.xml
rc=$?
grep -o '<assembly [^>]*' install/TestResults.xml | awk '{ match($0, /total="[0-9]+"/); t += substr($0, RSTART+7, RLENGTH-8); match($0, /failed="[0-9]+"/); f += substr($0, RSTART+8, RLENGTH-9) } END { print t - f " passed, " f " failed" }'
exit $rc
