#!/usr/bin/env bash
# Builds StudyConfig, its stand-ins and its tests, then runs the tests under Mono and Xvfb from their
# output folder, with HKEY_LOCAL_MACHINE and HKEY_CURRENT_USER kept in a temporary folder.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build
reg=$(mktemp -d)
cd tests/StudyConfig.Tests/bin/Debug/net48
HOME="$reg" MONO_REGISTRY_PATH="$reg/hklm" xvfb-run -a mono xunit.console.exe StudyConfig.Tests.dll -parallel none
