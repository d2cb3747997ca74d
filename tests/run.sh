#!/usr/bin/env bash
# The README's test command: installs what is missing, builds, starts the API stand-in on
# loopback and runs the xunit tests under Mono with the console runner (under Xvfb).
set -euo pipefail
cd "$(dirname "$0")/.."
bash build.sh
port=${PAAPI_PORT:-8932}
mono stubs/PaapiStub/bin/Debug/net48/PaapiStub.exe "$port" STUBACCESSKEY stub-secret-key >/dev/null &
stub=$!
trap 'kill $stub' EXIT
export http_proxy=http://127.0.0.1:$port MONO_IOMAP=all
runner=$(dotnet nuget locals global-packages -l | sed "s/^global-packages: //")xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
xvfb-run -a mono "$runner" tests/bin/Debug/net48/FennoMex.Tests.dll -noshadow "$@"
