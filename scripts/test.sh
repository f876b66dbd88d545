#!/usr/bin/env bash
# Builds everything and runs the tests against the seed database, the printer PDF and Xvfb.
export YA0501_RELOAD=1
source "$(dirname "$0")/env.sh"
cd "$top"
dotnet build tests/YA0501.Tests/YA0501.Tests.vbproj -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
timeout 1200 mono "$runner" tests/YA0501.Tests/bin/Debug/net48/YA0501.Tests.dll -parallel none -noshadow
