#!/usr/bin/env bash
# Stops the services that the start and test commands started (each has a .pid file in .run).
cd "$(dirname "$0")/.."
for pidfile in .run/*.pid; do
	[ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null
	rm -f "$pidfile"
done
exit 0
