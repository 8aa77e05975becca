#!/bin/sh
# Stand-in for the device: not its own server, but an FTP server on this machine (Debian's
# python3-pyftpdlib) that serves FOLDER, where the device keeps its log, to one user with write
# rights, so that the log can be downloaded and deleted.
# Usage: stubs/device-ftp.sh PORT USER PASSWORD FOLDER
exec /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$1" -u "$2" -P "$3" -d "$4" -w
