#!/usr/bin/env bash
# Stand-in for the DWM-02N unit: no unit can be plugged in here, so this writes (or removes) the
# registry entry that Windows makes for a connected unit, in the files where Mono keeps
# HKEY_LOCAL_MACHINE. The key is PATH_REG & PATH_DWM_02N, one instance key, PATH_DEVICE_PARAM,
# value STR_PORTNAME (modDefine); Mono keeps key names in lower case. Run as root.
#   stubs/plug-in-unit.sh COM3       plug the unit in on port COM3
#   stubs/plug-in-unit.sh --remove   unplug it
set -eu
device="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/system/currentcontrolset/enum/usb/vid_054c&pid_0980"
if [ "${1:-}" = "--remove" ]; then
    rm -rf "$device"
    exit 0
fi
mkdir -p "$device/standin/device parameters"
printf '<values>\n<value name="PortName"\ntype="string">%s</value>\n</values>\n' "${1:?usage: $0 PORT | --remove}" \
    > "$device/standin/device parameters/values.xml"
