#!/bin/bash
# Builds libkernel32profile.so (profile.c, the stand-in for the Windows kernel32 INI
# functions used by UtilityFileClass) into the output folder given as $1, and writes
# beside it CulvertLibrary.dll.config, the Mono dllmap that sends CulvertLibrary's
# kernel32.dll P/Invokes to that library.
# Usage: stubs/kernel32/build.sh <output folder holding CulvertLibrary.dll>
set -e

if [ -z "$1" ]; then
    echo "usage: $0 <output folder>" >&2
    exit 2
fi

here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
mkdir -p "$1"

gcc -shared -fPIC -O2 -o "$1/libkernel32profile.so" "$here/profile.c"

cat > "$1/CulvertLibrary.dll.config" <<'XML'
<configuration>
  <dllmap dll="kernel32.dll" target="libkernel32profile.so" />
</configuration>
XML
