#!/usr/bin/env bash
# Start script for the EEP stand-in: EEP (the host simulator) is not rebuilt. This script points
# Mono's file registry at a copy of the stand-in resource tree stubs/EEP (the registry values that
# P90 reads: HKLM Software\Trend\EEP 7.00\EEXP ResBase and VERSION), sets the environment the program
# needs under Mono and starts the built program. Usage: bash stubs/start.sh [path to PLX271.exe]
set -e
here=$(cd "$(dirname "$0")" && pwd)
exe=${1:-$here/../src/bin/Debug/net48/PLX271.exe}
state=${PLX271_STATE:-${TMPDIR:-/tmp}/plx271-eep}
mkdir -p "$state"
[ -d "$state/Resourcen" ] || { mkdir -p "$state/Resourcen"; [ -d "$here/EEP" ] && cp -r "$here/EEP/." "$state/Resourcen/"; }
reg="$state/registry/LocalMachine/software/trend/eep 7.00/eexp"
mkdir -p "$reg"
cat > "$reg/values.xml" <<XML
<values>
<value name="ResBase" type="string">$state/Resourcen</value>
<value name="VERSION" type="int">458754</value>
</values>
XML
export LANG=de_DE.UTF-8 MONO_IOMAP=all MONO_REGISTRY_PATH="$state/registry"
export SYSTEMDRIVE=/ SYSTEMROOT=/ NUMBER_OF_PROCESSORS=${NUMBER_OF_PROCESSORS:-1} PROCESSOR_ARCHITECTURE=AMD64
cd "$(dirname "$exe")"
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe"; else exec mono "$exe"; fi
