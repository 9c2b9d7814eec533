#!/usr/bin/env bash
# Installs what building, running and testing need on a new Debian machine that has only the .NET SDK.
set -euo pipefail
pkgs=(mono-runtime mono-devel libmono-system-windows-forms4.0-cil
      libmono-system-web-extensions4.0-cil xvfb xauth gcc make poppler-utils libtiff-tools antiword
      apertium apertium-en-es espeak-ng tesseract-ocr tesseract-ocr-eng tesseract-ocr-osd wordnet hyphen-en-us lame hunspell-en-us
      libexttextcat-data)
# Arial and Times New Roman with their own metrics: the forms are laid out in them, and Mono scales each form by
# the font it finds (the fallback fonts measure a shorter line, shrink the forms and leave labels undrawn)
pkgs+=(fonts-liberation)
missing=()
for p in "${pkgs[@]}"; do dpkg -s "$p" >/dev/null 2>&1 || missing+=("$p"); done
if [ ${#missing[@]} -gt 0 ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq --no-install-recommends "${missing[@]}" >/dev/null
fi
