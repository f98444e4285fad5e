#!/usr/bin/env bash
# Builds the program, the stand-in client and the tests, and runs the tests under Mono and Xvfb.
set -e -o pipefail
cd "$(dirname "$0")"
dotnet build stubs/RobloxApp/RobloxApp.vbproj -v q
chmod +x stubs/RobloxApp/bin/Debug/net48/RobloxApp.exe
dotnet build tests/RBXPrivateLauncher.Tests.vbproj -v q
# The window tests keep their settings in a home of their own, new each run.
rm -rf tests/bin/home
HOME="$PWD/tests/bin/home" xvfb-run -a mono "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
  tests/bin/Debug/net48/RBXPrivateLauncher.Tests.dll -noshadow -parallel none 2>&1 | tee tests/bin/xunit.log || true
# The summary decides: a test that ends the runner's process leaves none, and Mono's Windows Forms
# may still fail in a finalizer after it.
grep -q "Errors: 0, Failed: 0" tests/bin/xunit.log
