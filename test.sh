#!/usr/bin/env bash
# Builds every project of All.sln and runs every test, with the local servers and one Xvfb.
set -e
cd "$(dirname "$0")"
pkgs="mono-complete ca-certificates-mono xvfb xdotool fonts-ipafont-gothic locales postgresql-15 postfix dovecot-core dovecot-pop3d vsftpd chrony openssl"
missing=$(for p in $pkgs; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
if [ -n "$missing" ]; then
  export DEBIAN_FRONTEND=noninteractive
  made=; [ -e /usr/sbin/policy-rc.d ] || { printf '#!/bin/sh\nexit 101\n' >/usr/sbin/policy-rc.d; chmod +x /usr/sbin/policy-rc.d; made=1; }
  echo "postfix postfix/main_mailer_type select No configuration" | debconf-set-selections
  apt-get update -q
  apt-get install -y -q --no-install-recommends $missing
  [ -z "$made" ] || rm -f /usr/sbin/policy-rc.d
fi
grep -q '^ja_JP.UTF-8 UTF-8' /etc/locale.gen 2>/dev/null || { echo 'ja_JP.UTF-8 UTF-8' >> /etc/locale.gen; locale-gen >/dev/null; }
bash servers/start.sh
export TEMP=${TEMP:-/tmp} DOTNET_CLI_UI_LANGUAGE=en LANG=ja_JP.UTF-8 MONO_IOMAP=all MONO_REGISTRY_PATH=$PWD/stubs/registry
# Xvfb takes the first display number that no other X server holds and writes it to fd 3; a DISPLAY
# given from outside is not used. -noreset keeps the server as it is between the test assemblies.
log=/tmp/xvfb-$$.log
Xvfb -displayfd 3 -noreset -screen 0 1280x1024x24 -nolisten tcp 3>$log.display >$log 2>&1 &
xvfb=$!
trap "kill $xvfb 2>/dev/null" EXIT
# Waits up to 30 s for Xvfb to listen (it writes the number then) before any test opens a window.
for i in $(seq 60); do [ -s $log.display ] && break; sleep 0.5; done
export DISPLAY=:$(cat $log.display)
xdotool getdisplaygeometry >/dev/null 2>&1 || { echo "Xvfb $DISPLAY does not answer:"; cat $log; exit 1; }
dotnet build All.sln
dotnet test All.sln --no-build -m:1 || {
  kill -0 $xvfb 2>/dev/null && echo "Xvfb $DISPLAY is running" || echo "Xvfb $DISPLAY has ended"; cat $log; exit 1; }
