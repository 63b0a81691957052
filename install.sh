#!/usr/bin/env bash
# Installs what the machine lacks to build, test and start the program: Mono (to run the net48
# program and its tests) and Xvfb (an X display for Windows Forms). Safe to run twice.
set -euo pipefail
need=()
command -v mono >/dev/null 2>&1 || need+=(mono-complete)
command -v xvfb-run >/dev/null 2>&1 || need+=(xvfb)
if [ ${#need[@]} -gt 0 ]; then
  SUDO=""; [ "$(id -u)" -ne 0 ] && SUDO=sudo
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq "${need[@]}"
fi
command -v dotnet >/dev/null 2>&1 || { echo "install.sh: the .NET SDK (dotnet) is required" >&2; exit 1; }
