#!/usr/bin/env bash
# Builds the program, starts MariaDB and the licence server stand-in, and starts Zaldarix.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Zaldarix.slnx
bash services.sh
cd 001_Zaldarix/src/bin/Debug/net48
MONO_IOMAP=all exec mono Zaldarix.exe
