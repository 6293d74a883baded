#!/usr/bin/env bash
# The test command: installs what is missing, builds everything, starts the site and the services
# its tests need (tools/start.sh), runs all tests and stops the services again.
set -euo pipefail
cd "$(dirname "$0")/.."
trap 'bash tools/stop.sh' EXIT
bash tools/start.sh
# Windows Forms (Dropdown.FillCombo's ComboBox) needs a display under Mono.
xvfb-run -a dotnet test BriveZa.sln --no-build
