#!/usr/bin/env bash
# Installs the Debian packages that the build, the site and the tests need, when any is missing.
set -euo pipefail
packages="mono-devel xvfb xauth mariadb-server mariadb-client unixodbc odbc-mariadb mono-fastcgi-server4
	nginx-light python3-aiosmtpd ca-certificates-mono openssl curl libfaketime"
missing=""
for p in $packages; do
	dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
	apt-get update
	DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi
