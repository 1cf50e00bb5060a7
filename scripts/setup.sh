#!/usr/bin/env bash
# Installs what the build, the tests and the window need when it is missing.
set -euo pipefail
packages="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
fi
