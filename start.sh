#!/usr/bin/env bash
# Starts FennoMex as the editor's macro does: bash start.sh [editor window handle].
# The found items are written to standard output. The Product Advertising API stand-in
# (stubs/PaapiStub) runs beside it on 127.0.0.1:$PAAPI_PORT (default 8931) with the access key
# STUBACCESSKEY and the secret key stub-secret-key, reached through http_proxy.
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
port=${PAAPI_PORT:-8931}
mono stubs/PaapiStub/bin/Debug/net48/PaapiStub.exe "$port" STUBACCESSKEY stub-secret-key >&2 &
stub=$!
trap 'kill $stub' EXIT
export http_proxy=http://127.0.0.1:$port MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono src/bin/Debug/net48/FennoMex.exe "$@"; else xvfb-run -a mono src/bin/Debug/net48/FennoMex.exe "$@"; fi
