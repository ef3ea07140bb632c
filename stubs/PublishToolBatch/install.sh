#!/usr/bin/env bash
# Lays the batch program stand-in out where the publish tool (BraviTo) looks for it, as the installer
# would: %ProgramData%\GalroroMD\Assemblies\ (Mono's common application data folder is /usr/share),
# the program with its libraries, and iTextSharp under the name BraviTo checks for (itextsharp.dll).
# The add-in's (InventorEldeVo) copy in out/addin/Lib/ is made by the build.
# oleaut32's stand-in (stubs/oleaut32) goes where the system's libraries are, as oleaut32.dll is
# Windows' own: /usr/lib, where Mono finds it also for the add-in that InventorEldeVo loads from bytes.
# The stand-ins of the Windows programs that BraviTo starts by name (stubs/Windows: explorer.exe,
# Notepad.Exe) go on the PATH, in /usr/local/bin.
set -e
lib="$(dirname "$0")/../../out/addin/Lib"
dest="${COMMON_APPDATA:-/usr/share}/GalroroMD/Assemblies"
mkdir -p "$dest"
cp "$lib"/PublishToolBatch.exe* "$lib"/*.dll "$dest"/
cp "$lib"/iTextSharp.LGPLv2.Core.dll "$dest"/itextsharp.dll
install -m 755 "$lib"/../liboleaut32.so /usr/lib/liboleaut32.so
install -m 755 "$(dirname "$0")"/../Windows/explorer.exe "$(dirname "$0")"/../Windows/Notepad.Exe "${BINDIR:-/usr/local/bin}"/
