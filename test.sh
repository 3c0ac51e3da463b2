#!/usr/bin/env bash
# Builds everything and runs all tests under Xvfb with the twm window manager (PostgreSQL with
# db/setup.sh's database must be up).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/SK5017.Tests/SK5017.Tests.vbproj -v q -nologo
cd tests/SK5017.Tests/bin/Debug
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" sh -c \
  'twm -f ../../../twmrc & sleep 1; mono xunit.console.exe SK5017.Tests.exe -parallel none -noshadow -noappdomain'
