#!/bin/sh
# Builds both parts and their tests, then runs every test under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/CydaRel.Tests
dotnet build tests/ralroNor.Tests
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# The program keeps preferences, logs and its download file under HOME: the tests get their own.
MONO_IOMAP=all HOME="$(mktemp -d)" timeout 1200 xvfb-run -a mono "$runner" tests/CydaRel.Tests/bin/Debug/net48/CydaRel.Tests.dll \
    tests/ralroNor.Tests/bin/Debug/net48/ralroNor.Tests.dll -parallel none | tee /tmp/cydarel-tests.log
awk '/Total:/ && !/GRAND/ { for (i = 1; i < NF; i++) { if ($i == "Total:") t += $(i + 1); if ($i == "Errors:" || $i == "Failed:") f += $(i + 1) } }
     END { print t - f " passed, " f + 0 " failed"; exit (f > 0 || t == 0) }' FS='[ ,]+' /tmp/cydarel-tests.log
