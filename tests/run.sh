#!/bin/sh
# Builds everything and runs the tests under Mono and Xvfb, in a home of their own.
set -e
cd "$(dirname "$0")/.."
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
dotnet build tests/RevitWaterMark.Tests.vbproj
rm -rf build/home build/results.xml && mkdir -p build/home
status=0
HOME="$PWD/build/home" XDG_CONFIG_HOME="$PWD/build/home/.config" MONO_IOMAP=all PATH="$PWD/stubs:$PATH" \
  xvfb-run -a mono "$runner" build/RevitWaterMark.Tests.dll -parallel none -noshadow -xml build/results.xml "$@" || status=$?
sed -n 's/.*<assembly [^>]* passed="\([0-9]*\)" failed="\([0-9]*\)".*/\1 passed, \2 failed/p' build/results.xml
exit $status
