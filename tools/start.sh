#!/usr/bin/env bash
# The start command: installs what is missing, builds, starts MariaDB and the SQL Server stand-in,
# the mail stand-in, fastcgi-mono-server4 and nginx on 127.0.0.1, and prints the site's address.
set -euo pipefail
cd "$(dirname "$0")/.."
root=$PWD
run=$root/.run
site=$root/BriveZa/src
port=8080
bash tools/packages.sh
dotnet build BriveZa.sln
bash tools/db.sh
bash tools/stop.sh mail fastcgi monday nginx
# Uploaded logos and the scheduler's reports are kept in Files.
mkdir -p "$site/Files"

# Mail stand-in: STARTTLS with a certificate made here and trusted by Mono; OpenSSL 3 needs a
# lower security level for the signature algorithms that Mono's TLS offers.
if [ ! -f "$run/mail-cert.pem" ]; then
	openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=localhost/O=BriveZa mail $(date +%s%N)" -addext "subjectAltName=DNS:localhost" \
		-keyout "$run/mail-key.pem" -out "$run/mail-cert.pem" 2>/dev/null
fi
# cert-sync makes Mono's store hold just this certificate, so it runs at every start.
cert-sync --user "$run/mail-cert.pem" >/dev/null
printf 'openssl_conf = conf\n[conf]\nssl_conf = ssl\n[ssl]\nsystem_default = tls\n[tls]\nCipherString = DEFAULT@SECLEVEL=0\n' >"$run/openssl.cnf"
rm -rf "$run/mail"
OPENSSL_CONF=$run/openssl.cnf /usr/bin/python3 stubs/Mail/smtp.py "$site/Web.config" "$run/mail" \
	"$run/mail-cert.pem" "$run/mail-key.pem" </dev/null >"$run/mail.log" 2>&1 &
echo $! >"$run/mail.pid"

# The site: Mono's FastCGI server behind nginx. MONO_IOMAP lets the code's backslash paths work.
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$site"/ /socket=tcp:127.0.0.1:9000 \
	</dev/null >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
# A second instance with its clock on the next Monday (today on a Monday), where the scheduler
# sends its weekly reports. It serves the same folder through a link of its own.
monday=$(( (8 - $(date +%u)) % 7 ))
ln -sfn "$site" "$run/monday-site"
LD_PRELOAD=/usr/lib/$(uname -m)-linux-gnu/faketime/libfaketime.so.1 FAKETIME="+${monday}d" FAKETIME_DONT_FAKE_MONOTONIC=1 \
	MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$run/monday-site"/ /socket=tcp:127.0.0.1:9001 \
	</dev/null >"$run/monday.log" 2>&1 &
echo $! >"$run/monday.pid"
mkdir -p "$run/nginx"
# An nginx server block: listen port, web root, FastCGI port.
server() {
	cat <<BLOCK
	server {
		listen 127.0.0.1:$1;
		root $2;
		index Default.aspx;
		location / {
			fastcgi_pass 127.0.0.1:$3;
			include /etc/nginx/fastcgi_params;
			fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
			fastcgi_param PATH_INFO "";
		}
	}
BLOCK
}
cat >"$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx/error.log;
events {}
http {
	access_log $run/nginx/access.log;
	client_body_temp_path $run/nginx;
	fastcgi_temp_path $run/nginx;
	client_max_body_size 20m;
$(server "$port" "$site" 9000)
$(server $((port + 1)) "$run/monday-site" 9001)
}
CONF
MONO_IOMAP=all nginx -c "$run/nginx.conf" -p "$run/nginx" </dev/null >/dev/null 2>&1

for _ in $(seq 120); do
	if curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$port/Default.aspx" | grep -q 200; then
		echo "BriveZa is running at http://127.0.0.1:$port/Default.aspx (mail lands in $run/mail)"
		exit 0
	fi
	sleep 1
done
echo "The site did not answer; see $run/fastcgi.log" >&2
exit 1
