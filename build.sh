#!/usr/bin/env bash
# Installs what FennoMex needs on Debian (Mono, its WinForms and System.Web libraries, Xvfb, and
# chmcmd from fp-utils for the help file) when it is missing, then builds the program, the API
# stand-in and the tests. Build output goes to stderr.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || [ ! -e /usr/lib/mono/4.5/System.Windows.Forms.dll ] || ! command -v chmcmd >/dev/null; then
  apt-get update >&2
  apt-get install -y mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil xvfb fp-utils >&2
fi
for proj in src/FennoMex.vbproj stubs/PaapiStub/PaapiStub.vbproj tests/FennoMex.Tests.vbproj; do
  dotnet build -nologo -v q "$proj" >&2
done
