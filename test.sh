#!/bin/sh
# Installs what is missing (Debian packages), builds everything, starts the test Dovecot and runs
# the tests under Xvfb. The dotnet SDK comes with the machine.
set -e
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v doveadm >/dev/null \
   || ! command -v gcc >/dev/null || ! [ -e /usr/include/openssl/ssl.h ] || ! [ -e /usr/lib/mono/4.5/System.Windows.Forms.dll ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel libmono-system-windows-forms4.0-cil \
    xvfb xauth dovecot-imapd openssl libssl-dev gcc >/dev/null
fi
dotnet build tests/SchedHandler.Tests.vbproj -nologo -v q
stubs/native/build.sh build
D=$(mktemp -d)
tests/dovecot/start.sh "$D"
trap 'kill $(cat "$D/run/master.pid") 2>/dev/null; rm -rf "$D"' EXIT
mkdir -p "$D/config"
printf 'Work\nHome\n' > "$D/accounts"
export XDG_CONFIG_HOME="$D/config" MONO_IOMAP=all IMAP_HOST=127.0.0.1 DOVECOT_CONF="$D/dovecot.conf" \
  SCHEDHANDLER_MAIL_ACCOUNTS="$D/accounts"
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48)
xvfb-run -a mono "$runner/xunit.console.exe" build/SchedHandler.Tests.dll -noshadow
