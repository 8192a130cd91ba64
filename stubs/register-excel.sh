#!/bin/sh
# Registers the Excel stand-in's ProgID HKEY_CLASSES_ROOT\Excel.Application in Mono's registry, as an
# Excel install would; the program's isInstalled(EXCEL) looks for this key. Mono keeps
# HKEY_CLASSES_ROOT in its machine store ($MONO_REGISTRY_PATH, else /etc/mono/registry; needs root).
set -e
d="${MONO_REGISTRY_PATH:-/etc/mono/registry}/ClassesRoot/excel.application"
mkdir -p "$d"
printf '<values>\n<value name=""\ntype="string">Microsoft Excel Application</value>\n</values>\n' > "$d/values.xml"
