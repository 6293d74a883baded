#!/usr/bin/env bash
# Stops the services that the start and test commands started, each named by its .pid file in
# .run: those named as arguments (mail, fastcgi, nginx, sqlserver, mariadb), or all of them.
cd "$(dirname "$0")/.."
if [ $# -eq 0 ]; then
	set -- $(ls .run 2>/dev/null | sed -n 's/\.pid$//p')
fi
for name in "$@"; do
	pidfile=.run/$name.pid
	[ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null
	rm -f "$pidfile"
done
exit 0
