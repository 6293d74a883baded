#!/usr/bin/env bash
# The test command: installs what is missing, builds everything, starts the site and the services
# its tests need (tools/start.sh), runs all tests and stops the services again.
set -euo pipefail
cd "$(dirname "$0")/.."
trap 'bash tools/stop.sh' EXIT
bash tools/start.sh
# Windows Forms (Dropdown.FillCombo's ComboBox) needs a display under Mono. The test projects run
# one after another (-m:1): with both busy, Mono now and then fails to open the display.
xvfb-run -a dotnet test BriveZa.sln --no-build -m:1
