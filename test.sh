#!/usr/bin/env bash
# Builds every project of SchoolLibrary.slnx and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export LANG=ja_JP.UTF-8 MONO_IOMAP=all
# dotnet test builds only the test projects and what they reference: the rest is built first.
dotnet build SchoolLibrary.slnx
xvfb-run -a dotnet test SchoolLibrary.slnx --no-build
