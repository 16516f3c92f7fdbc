#!/bin/bash
# Stand-in for Excel's setup: registers the ProgId "Excel.Application" (CurVer) in Mono's
# registry, where the program looks to see whether Excel is installed. The stand-in library
# itself (this folder) is built with the program and sits beside DBGet.exe.
set -e
key=/etc/mono/registry/ClassesRoot/excel.application/curver
mkdir -p "$key"
printf '<values>\n<value name=""\ntype="string">Excel.Application.16</value>\n</values>\n' > "$key/values.xml"
