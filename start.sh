#!/usr/bin/env bash
# Builds, starts the stand-ins of stubs/ in the background (their log: stubs.log), then runs
# the service host in debug mode from the build output folder. Arguments go to the stand-ins.
set -e
cd "$(dirname "$0")"
dotnet build ObmeZo.sln -v q -nologo -clp:ErrorsOnly
export MONO_IOMAP=all
mono stubs/StandIns/bin/Debug/net48/StandIns.exe "$@" > stubs.log 2>&1 &
trap "kill $!" EXIT
sleep 1
cd src/ObmeZo/bin/Debug/net48
mono ObmeZo.exe debug
