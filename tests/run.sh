#!/usr/bin/env bash
# Builds everything, then runs the xunit tests under Mono in a virtual X display, with their own
# home folder (registry, Outlook store) and temp folder, so that nothing of the user's is touched.
set -euo pipefail
cd "$(dirname "$0")"
config=${CONFIGURATION:-Release}
[ -n "${NOBUILD:-}" ] || dotnet build ../PeldeNor.PersonalDataPublisher.slnx -c "$config" -v q -nologo
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
work=$(mktemp -d)
trap 'rm -rf "$work"' EXIT
mkdir -p "$work/home" "$work/tmp"
export MONO_IOMAP=all HOME="$work/home" TMPDIR="$work/tmp" OUTLOOK_STORE="$work/home/store.xml"
xvfb-run -a mono "$runner" "bin/$config/net48/PeldeNor.PersonalDataPublisher.Tests.dll" -parallel none -noshadow -noappdomain "$@"
