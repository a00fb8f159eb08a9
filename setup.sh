#!/bin/bash
# Installs what the build, the tests and the start need (Debian, as root), and puts the
# control.exe stand-in where the program looks for it under Mono: /control.exe (HOST.md).
set -e
cd "$(dirname "$0")"
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel libmono-system-windows-forms4.0-cil \
    libmono-system-xml-linq4.0-cil libgdiplus xvfb trayer fonts-vlgothic gcc
ln -sf "$PWD/stubs/bin/control.exe" /control.exe
