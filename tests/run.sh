#!/bin/bash
# Builds everything and runs the tests under Mono and Xvfb; ends with "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
dotnet build RenreNex.slnx -nologo -v q -clp:ErrorsOnly
bin=tests/RenreNex.Tests/bin/Debug/net48
# php-cgi for the .php pages with cgi.force_redirect off (php/renrenex.ini), as the README gives it
export PHP_INI_SCAN_DIR=:$PWD/php
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
xml=$(mktemp)
set +e
# A private FTP server for the FTP tests: vsftpd on 127.0.0.1, user renrenex with a folder of its own.
id renrenex >/dev/null 2>&1 || useradd -M -d / -s /bin/sh renrenex; echo renrenex:ftp-test | chpasswd
export FTP_TEST_PORT=$((20000 + $$ % 20000)) FTP_TEST_DIR=$(mktemp -d) && mkdir "$FTP_TEST_DIR/cam" && chown -R renrenex "$FTP_TEST_DIR"
printf '%s\n' listen=YES listen_address=127.0.0.1 listen_port=$FTP_TEST_PORT local_enable=YES write_enable=YES local_umask=022 local_root="$FTP_TEST_DIR" userlist_enable=NO seccomp_sandbox=NO pam_service_name=vsftpd secure_chroot_dir=/ > "$FTP_TEST_DIR.conf"
vsftpd "$FTP_TEST_DIR.conf" & ftpd=$!
# The config folders (Mono: /usr/share/<Company>; in the runner's app domain Mono's own) get a
# private empty tmpfs for the run.
cfg="/usr/share/Mibera System Engineering" cfg2="/usr/share/Mono development team"
mkdir -p "$cfg" "$cfg2"
# Each test class runs in a process of its own, as the program's state is global.
rc=0 passed=0 failed=0
for f in tests/RenreNex.Tests/*Tests.vb; do
  c=$(basename "$f" .vb)
  # A class that fails or gives no results runs once more (window-system timing under Xvfb).
  for try in 1 2; do
    : > "$xml"
    (cd $bin && timeout 180 unshare -m sh -c 'mount -t tmpfs none "$0" && mount -t tmpfs none "$1" && shift && exec xvfb-run -a mono "$@"' "$cfg" "$cfg2" "$runner" RenreNex.Tests.dll -noshadow -parallel none -class "RenreNex.Tests.$c" -xml "$xml" "$@")
    p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9) f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
    [ -n "$p" ] && [ "$f" = 0 ] && break
    echo "$c: failed or gave no results (try $try)"
  done
  passed=$((passed + ${p:-0})) failed=$((failed + ${f:-1}))
  [ -n "$p" ] && [ "$f" = 0 ] || rc=1
done
kill $ftpd; rm -rf "$FTP_TEST_DIR" "$FTP_TEST_DIR.conf"
echo "$passed passed, $failed failed"
exit $rc
