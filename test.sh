#!/usr/bin/env bash
# Builds every part, starts MariaDB and the licence server stand-in, and runs all tests on Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Zaldarix.slnx
bash services.sh
xvfb-run -a dotnet test Zaldarix.slnx --no-build
