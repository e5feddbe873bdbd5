#!/bin/sh
# Stand-in for BBlogger's update server (the update list bbupd.txt and the packages upd/NAME.zip):
# serves the files of folder $1 over HTTP on 127.0.0.1, port $2 (default 8765, the one
# bbloggerupgrade's settings name). The list has one line "<NAME>yyyymmdd<" per item, CRLF-ended.
exec python3 -m http.server "${2:-8765}" --bind 127.0.0.1 --directory "${1:-.}"
