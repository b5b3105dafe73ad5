#!/bin/sh
# Builds the program, installs it where it looks for its Files/ folder (the Windows installer puts
# it under Program Files), points its working folder at this machine (ACOUSTICCHECK_WORKDIR,
# default ~/AcousticCheck), starts the CMW stand-in and then the program, under xvfb-run when
# there is no display.
set -e
cd "$(dirname "$0")"
WORKDIR="${ACOUSTICCHECK_WORKDIR:-$HOME/AcousticCheck}"
INSTALL="/Bellefen&Prisator/1GA69 AcousticCheck"
stubs/printer.sh
dotnet build -nologo -v q src/PELLEVOAcousticCheck.vbproj
dotnet build -nologo -v q stubs/CMW/CMW.vbproj
mkdir -p "$INSTALL"
cp -a src/bin/Debug/. "$INSTALL/"
# A signal's level file is newer than the signal, whatever order the checkout wrote them in.
for LEVEL in "$INSTALL"/Files/*.cal; do
    if [ -f "${LEVEL%.cal}.wav" ]; then touch -d "$(date -R -r "${LEVEL%.cal}.wav") + 1 second" "$LEVEL"; fi
done
sed -i "s|<value>D:\\\\UPV\\\\AcousticCheck</value>|<value>$WORKDIR</value>|" "$INSTALL/AcousticCheck.exe.config"
export MONO_IOMAP=all LC_ALL=C
mono stubs/CMW/bin/Debug/CMW.exe > /dev/null &
trap "kill $!" EXIT
if [ -z "$DISPLAY" ]; then
    xvfb-run -a -s "-screen 0 1024x768x24" mono "$INSTALL/AcousticCheck.exe"
else
    mono "$INSTALL/AcousticCheck.exe"
fi
