#!/bin/bash
# Builds the catalogue and starts it from its output folder, where it keeps its data.
# Without a display it runs on Xvfb :99, with openbox placing the window. .ci/install brings up
# the printer; the mail server is started here. Zombies of ended servers are not counted as running.
set -e
cd "$(dirname "$0")"
bash .ci/install
dotnet build src/WindowsApplication1.vbproj
cd src/bin/Debug/net48
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:99
  pgrep -r D,R,S -x Xvfb >/dev/null || { Xvfb :99 -screen 0 1400x900x24 & sleep 1; }
fi
pgrep -r D,R,S -x openbox >/dev/null || { openbox & sleep 1; }
# The mail server for "Wyślij e-mail": it prints each mail it receives into /tmp/poczta.log.
pgrep -r D,R,S -f 'aiosmtpd -n -l 127.0.0.1:2525' >/dev/null || { /usr/bin/python3 -u -m aiosmtpd -n -l 127.0.0.1:2525 >>/tmp/poczta.log 2>&1 & }
LANG=pl_PL.UTF-8 exec mono WindowsApplication1.exe
