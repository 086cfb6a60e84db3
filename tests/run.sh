#!/usr/bin/env bash
# Builds the program, its stand-ins and its tests, starts the account and mail stand-ins on
# 127.0.0.1, then runs every test under Mono (a display is needed: run it under xvfb-run).
set -eo pipefail
cd "$(dirname "$0")"
for p in ../stubs/AccountServer/AccountServer.vbproj ../stubs/MailServer/MailServer.vbproj Estimate.Tests.vbproj; do
  dotnet build -nologo -v q "$p"
done
export ESTIMATE_MAIL_DIR="$(mktemp -d)"
mono ../stubs/AccountServer/bin/Debug/net48/AccountServer.exe http://127.0.0.1:5080/ & account=$!
mono ../stubs/MailServer/bin/Debug/net48/MailServer.exe 2525 "$ESTIMATE_MAIL_DIR" & mail=$!
trap 'kill $account $mail 2>/dev/null' EXIT
sleep 2
export PATH="$PWD/../stubs/explorer:$PATH"
cd bin/Debug/net48
# Mono can fail while finalizing windows at exit, after the runner has reported: the report decides.
MONO_IOMAP=all mono xunit.console.exe Estimate.Tests.dll -noshadow -appdomains denied "$@" | tee ../../../run.log || true
grep -Eq "Total: [0-9]+, Errors: 0, Failed: 0," ../../../run.log
