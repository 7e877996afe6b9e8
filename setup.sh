# Sourced by test.sh and start.sh: installs the Debian packages a run needs, once, and sets the
# Latin-1 locale, so the system ANSI code page the controls convert through is Windows-1252.
packages="mono-devel libmono-system-windows-forms4.0-cil libgdiplus libfreeimage3 fonts-dejavu-core xvfb xauth locales python3 xdotool gcc"
sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
if ! dpkg -s $packages >/dev/null 2>&1; then
  $sudo apt-get update -q
  DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -q $packages
fi
locale -a 2>/dev/null | grep -qi '^en_US\.iso88591$' || $sudo localedef -i en_US -f ISO-8859-1 en_US.ISO-8859-1
export LANG=en_US.ISO-8859-1 LC_ALL=en_US.ISO-8859-1
