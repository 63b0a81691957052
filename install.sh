#!/usr/bin/env bash
# Installs what the machine lacks to build, test and start the program: Mono (to run the net48
# program and its tests), Xvfb (an X display for Windows Forms) and the font the windows were laid
# out for. Safe to run twice.
set -euo pipefail
need=()
command -v mono >/dev/null 2>&1 || need+=(mono-complete)
command -v xvfb-run >/dev/null 2>&1 || need+=(xvfb)
[ -d /usr/share/fonts/truetype/liberation2 ] || need+=(fonts-liberation2)
if [ ${#need[@]} -gt 0 ]; then
  SUDO=""; [ "$(id -u)" -ne 0 ] && SUDO=sudo
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq "${need[@]}"
fi
# The windows were laid out in "Microsoft Sans Serif", which fontconfig would draw in the wider
# DejaVu Sans (clipping labels and button texts): draw it in the metric-compatible Liberation Sans.
conf=/etc/fonts/conf.d/29-codebase-ms-sans-serif.conf
if [ ! -f $conf ]; then
  SUDO=""; [ "$(id -u)" -ne 0 ] && SUDO=sudo
  printf '%s\n' '<?xml version="1.0"?>' '<!DOCTYPE fontconfig SYSTEM "urn:fontconfig:fonts.dtd">' \
    '<fontconfig><alias binding="same"><family>Microsoft Sans Serif</family><prefer><family>Liberation Sans</family></prefer></alias></fontconfig>' \
    | $SUDO tee $conf >/dev/null
fi
command -v dotnet >/dev/null 2>&1 || { echo "install.sh: the .NET SDK (dotnet) is required" >&2; exit 1; }
