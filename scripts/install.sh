#!/usr/bin/env bash
# Installs what the suite needs to build, run and test on Debian (the README's install command).
# mono-4.0-service hosts the Windows services; tesseract-ocr and its language packages (the OCR menu's languages that Debian serves) do the OCR; python3-aiosmtpd and dovecot-imapd are the mail servers (scripts/mailservers.sh); mono-fastcgi-server4 and nginx serve the web client (scripts/website.sh).
set -e
pkgs="mono-complete libgdiplus xvfb xauth mono-xsp4 mono-fastcgi-server4 nginx openssl mono-4.0-service python3-aiosmtpd dovecot-imapd tesseract-ocr tesseract-ocr-ara tesseract-ocr-bul tesseract-ocr-cat tesseract-ocr-ces tesseract-ocr-chi-sim tesseract-ocr-chi-tra tesseract-ocr-hrv tesseract-ocr-dan tesseract-ocr-nld tesseract-ocr-eng tesseract-ocr-fra tesseract-ocr-deu tesseract-ocr-ell tesseract-ocr-fin tesseract-ocr-heb tesseract-ocr-hin tesseract-ocr-hun tesseract-ocr-ind tesseract-ocr-ita tesseract-ocr-jpn tesseract-ocr-kor tesseract-ocr-lav tesseract-ocr-lit tesseract-ocr-nor tesseract-ocr-pol tesseract-ocr-por tesseract-ocr-ron tesseract-ocr-rus tesseract-ocr-slk tesseract-ocr-slv tesseract-ocr-spa tesseract-ocr-srp tesseract-ocr-swe tesseract-ocr-tha tesseract-ocr-tur tesseract-ocr-ukr tesseract-ocr-vie"
missing=""
for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing
fi
# The suite's common log folder, made as the product's install makes ProgramData\Melranex (CommonApplicationData is
# /usr/share under Mono): the programs, services and jobs write their logs there; every user may add files.
mkdir -p /usr/share/Melranex
chmod 1777 /usr/share/Melranex
