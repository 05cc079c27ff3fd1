#!/usr/bin/env bash
# Stand-in for the Windows registry entries Mono lacks (Mono keeps HKLM in files): COM1 under
# HKLM\HARDWARE\DEVICEMAP\SERIALCOMM, and the empty keys ...\Control\Print\Printers and
# ...\Print\Monitors\Standard TCP/IP Port\Ports (Mono stores the "/" in that name as a folder level).
set -eu
hklm=/etc/mono/registry/LocalMachine
print=$hklm/system/currentcontrolset/control/print
mkdir -p "$hklm/hardware/devicemap/serialcomm" "$print/printers" "$print/monitors/standard tcp/ip port/ports"
cat > "$hklm/hardware/devicemap/serialcomm/values.xml" <<'XML'
<values>
<value name="\Device\Serial0" type="string">COM1</value>
</values>
XML
