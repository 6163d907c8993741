#!/usr/bin/env bash
# Installs what the program, its stand-ins and its tests need, builds them all and runs the tests.
set -e
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive
apt-get update
apt-get install -y mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-xml-linq4.0-cil \
  libmono-system-data4.0-cil xvfb xauth cups cups-client printer-driver-cups-pdf gcc
for project in tests/LabelPrintManager.Tests.vbproj stubs/LabelService/LabelService.vbproj stubs/PdfReader/PdfReader.vbproj; do
  dotnet build "$project"
done
gcc -shared -fPIC -DPDF_READER="\"$PWD/stubs/PdfReader/bin/Debug/net48/PdfReader.exe\"" -o stubs/shell32/libshell32.so stubs/shell32/shell32.c
bash stubs/printer.sh
export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/shell32" XDG_CONFIG_HOME="$(mktemp -d)"
xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe \
  tests/bin/Debug/net48/LabelPrintManager.Tests.dll -parallel none -noshadow
