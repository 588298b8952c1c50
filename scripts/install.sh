#!/usr/bin/env bash
# Installs what the suite needs to build, run and test on Debian (the README's install command).
# mono-4.0-service hosts the Windows services; python3-aiosmtpd and dovecot-imapd are the mail servers (scripts/mailservers.sh).
set -e
pkgs="mono-complete libgdiplus xvfb xauth mono-xsp4 mono-fastcgi-server4 nginx openssl mono-4.0-service python3-aiosmtpd dovecot-imapd"
missing=""
for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing
fi
