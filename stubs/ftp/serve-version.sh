#!/bin/bash
# Stands in for the FTP server that holds a new version for the updater (016, DownloaderApp.exe)
# and the masters the login downloads with "Script Master" ticked (Masters.zip, Screens.zip):
# Debian's pyftpdlib (package python3-pyftpdlib) on 127.0.0.1, serving one folder.
# Usage: bash stubs/ftp/serve-version.sh [PORT] [USER] [PASSWORD] [FOLDER]
#   defaults: 2121 user password stubs/ftp/version
# The server holds the files of FOLDER one by one (the updater's fallback when it cannot unzip) and
# Application_Version4.zip made of them; a zip of that name already in FOLDER is served as it is.
# Each database NAME.db of FOLDER (e.g. Masters.db, Screens.db) is served zipped as NAME.zip too.
# Runs in the foreground until killed (the served copy is kept in /tmp/ftp-version-PORT). The updater then starts with:
#   cd bin && xvfb-run -a mono DownloaderApp.exe "127.0.0.1:2121|user|password"
set -euo pipefail
PORT=${1:-2121}
FTP_USER=${2:-user}
FTP_PASSWORD=${3:-password}
FOLDER=$(cd "${4:-$(dirname "$0")/version}" && pwd)
SERVE=/tmp/ftp-version-$PORT
rm -rf "$SERVE" && mkdir -p "$SERVE"
cp -r "$FOLDER"/. "$SERVE"/
/usr/bin/python3 - "$SERVE" <<'PY'
import os, sys, zipfile
root = sys.argv[1]
zpath = os.path.join(root, "Application_Version4.zip")
if not os.path.exists(zpath):
    names = sorted(n for n in os.listdir(root) if os.path.isfile(os.path.join(root, n)))
    with zipfile.ZipFile(zpath, "w", zipfile.ZIP_DEFLATED) as z:
        for n in names:
            z.write(os.path.join(root, n), n)
for n in os.listdir(root):
    if n.endswith(".db") and not os.path.exists(os.path.join(root, n[:-3] + ".zip")):
        with zipfile.ZipFile(os.path.join(root, n[:-3] + ".zip"), "w", zipfile.ZIP_DEFLATED) as z:
            z.write(os.path.join(root, n), n)
PY
exec /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$PORT" -d "$SERVE" -u "$FTP_USER" -P "$FTP_PASSWORD"
