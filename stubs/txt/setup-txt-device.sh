#!/usr/bin/env bash
# TXT controller stand-in: gives this machine, as root, what txtAudioManager reaches on the device:
# an SSH login ROBOPro/ROBOPro on 127.0.0.1 port 22, the sounds folder /opt/knobloch/Sounds with
# the built-in sounds, and a stand-in of the device's ftrobopy library. Not the device's software.
set -eu
here="$(cd "$(dirname "$0")" && pwd)"
sounds=/opt/knobloch/Sounds

id ROBOPro >/dev/null 2>&1 || useradd -m -s /bin/bash ROBOPro
echo 'ROBOPro:ROBOPro' | chpasswd

mkdir -p "$sounds" /opt/knobloch/ftrobopy
cp "$here/ftrobopy.py" /opt/knobloch/ftrobopy/ftrobopy.py
# the built-in sounds: the fischertechnik rows of the standard sound table, short tones made by sox
rm -f "$sounds"/*.wav
n=0
while IFS= read -r line; do
  n=$((n + 1))
  [ $n -gt 2 ] && [ "${line:0:14}" = fischertechnik ] || continue
  id="${line:15}"; id="${id%$'\r'}"
  sox -n -r 22050 -b 8 -c 1 "$sounds/$id.wav" synth 0.2 sine $((200 + 20 * 10#${id:0:2}))
done < "$here/../../src/txtAudioManager.Sounds.par"
chown -R ROBOPro: /opt/knobloch
rm -f ~ROBOPro/ftrobopy.log

# sshd on the loopback address only, with password login
ssh-keygen -A >/dev/null
mkdir -p /run/sshd
cat > /etc/ssh/sshd_config.d/txt-standin.conf <<'CONF'
ListenAddress 127.0.0.1
PasswordAuthentication yes
CONF
pkill -x sshd 2>/dev/null || true
sleep 0.5
/usr/sbin/sshd
