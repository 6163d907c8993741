#!/usr/bin/env bash
# Starts the program under Mono with its stand-ins running: the printer (CUPS with cups-pdf) and the
# label web service on 127.0.0.1:8085. Run test.sh once first: it installs and builds everything.
set -e
cd "$(dirname "$0")"
bash stubs/printer.sh
mono stubs/LabelService/bin/Debug/net48/LabelService.exe 8085 &
service=$!
trap 'kill $service' EXIT
export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/shell32"
cd src/bin/Debug/net48
if [ -n "$DISPLAY" ]; then mono LabelPrintManager.exe; else xvfb-run -a mono LabelPrintManager.exe; fi
