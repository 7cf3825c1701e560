#!/bin/sh
# Builds the Windows DLL stand-in (win32.c) and mono.config, Mono's own config with the
# gdiplus/gdi32 targets and the Windows DLL names pointed at it. Run with MONO_CONFIG set to it.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -Wall -o libwin32.so win32.c -lX11 -lXfixes -l:libgdiplus.so.0
lib="$PWD/libwin32.so"
maps=""
for dll in gdi32 gdi32.dll user32 user32.dll kernel32 winmm.dll; do
    maps="$maps	<dllmap dll=\"i:$dll\" target=\"$lib\"/>\n"
done
sed "s|target=\"libgdiplus.so.0\"|target=\"$lib\"|; s|</configuration>|$maps</configuration>|" /etc/mono/config > mono.config
