#!/usr/bin/env bash
# The test command: installs what is missing, builds everything and runs all tests.
set -euo pipefail
cd "$(dirname "$0")/.."
bash tools/packages.sh
dotnet build BriveZa.sln
trap 'bash tools/stop.sh' EXIT
bash tools/db.sh
# Windows Forms (Dropdown.FillCombo's ComboBox) needs a display under Mono.
xvfb-run -a dotnet test BriveZa.sln --no-build
