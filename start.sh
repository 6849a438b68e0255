#!/bin/bash
# Starts the suite (the launcher, Psychoacoustics_Main) on this host, with the settings a Windows machine has:
# - the "No sounds" sound scheme (.ci/nosounds.sh);
# - the suite folder as the public PSYCHOACOUSTICS folder, and backslash paths (MONO_IOMAP);
# - the stand-ins found beside the programs that the launcher starts by their backslash paths (MONO_PATH);
# - the metrics of the Windows UI font: Nimbus Sans for Microsoft Sans Serif (fonts-urw-base35);
# - the launcher's process named Psychoacoustics_Main, the name the programs it starts look for: Mono names a
#   process after its runtime, so the launcher runs under a copy of the runtime with that name.
cd "$(dirname "$0")"
bash .ci/nosounds.sh
cd suite
cp -u "$(readlink -f "$(command -v mono)")" Psychoacoustics_Main
export PSYCHOACOUSTICS=$PWD MONO_PATH=$PWD MONO_IOMAP=all FONTCONFIG_FILE=$PWD/../.ci/fonts.conf
exec ./Psychoacoustics_Main Psychoacoustics_Main.exe "$@"
