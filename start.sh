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
mkdir -p "$INSTALL"
cp -a src/bin/Debug/. "$INSTALL/"
sed -i "s|<value>D:\\\\UPV\\\\AcousticCheck</value>|<value>$WORKDIR</value>|" "$INSTALL/AcousticCheck.exe.config"
export MONO_IOMAP=all LC_ALL=C
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a -s "-screen 0 1024x768x24" mono "$INSTALL/AcousticCheck.exe"
else
    exec mono "$INSTALL/AcousticCheck.exe"
fi
