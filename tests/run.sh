#!/usr/bin/env bash
# Builds CameraCap and runs all its tests under a virtual display, in a temporary HOME, so that
# the settings (~/.config/valdazo), the registry (~/.mono/registry) and the photos are not the user's.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/CameraCap.Tests
home=$(mktemp -d)
trap 'rm -rf "$home"' EXIT
HOME="$home" xvfb-run -a dotnet test tests/CameraCap.Tests --no-build
