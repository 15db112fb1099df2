#!/usr/bin/env bash
# Starts Valdalor Terminplan with the stand-in for the vendor's web servers (stubs/WebStub):
# the program reaches it through http_proxy / https_proxy on 127.0.0.1. Optional argument: one
# .brirotec file to open.
set -u
cd "$(dirname "$0")"
port=${WEBSTUB_PORT:-18080}
dotnet build src/BRIROTEC.vbproj -nologo -v q >/dev/null || exit 1
dotnet build stubs/WebStub.vbproj -nologo -v q >/dev/null || exit 1
mono stubs/bin/Debug/net48/WebStub.exe "$port" stubs/www &
stub=$!
trap 'kill $stub' EXIT
http_proxy=http://127.0.0.1:$port https_proxy=http://127.0.0.1:$port MONO_IOMAP=all \
  mono src/bin/Debug/net48/BRIROTEC.exe "$@"
