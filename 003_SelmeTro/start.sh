#!/usr/bin/env bash
# Starts the installer as a user finds it: its folders staged with what it reads there, and the
# vendor's web server stand-in on 127.0.0.1, reached through http_proxy. Needs an X display and root.
set -euo pipefail
cd "$(dirname "$0")/.."
for part in 003_SelmeTro/src 001_SynoVik/src 004_Notify/src stubs/VendorServer stubs/InstallUtil; do
    dotnet build -nologo -v q "$part"
done
export MONO_IOMAP=all PELNOMEX_WINDIR="$PWD/stubs/InstallUtil/bin/Windows"
shared=/usr/share/PelnoMex             # CommonApplicationData\PelnoMex under Mono
installer="$shared/Installer"
mkdir -p "$installer" /PelnoMex/Installer
# MainForm.InstallerLocation (Program Files\PelnoMex\Installer) holds the country list.
cp 003_SelmeTro/src/InstallerCountries.txt /PelnoMex/Installer/
# The service as SynoVikTemp.exe; what it runs with under Mono waits where it is installed.
cp 001_SynoVik/src/bin/Debug/SynoVik.exe "$installer/SynoVikTemp.exe"
(cd 001_SynoVik/src/bin/Debug && cp SynoVik.exe.config PelnoMex.Stubs.Management.dll libpelnowinapi.so wmi-repository.xml "$shared/")
# The popup as Notify1.exe, and the toolbar setups (vendor program stand-ins).
(cd 004_Notify/src/bin/Debug && cp ./*.dll "$installer/" && cp Notify.exe "$installer/Notify1.exe" && cp Notify.exe.config "$installer/Notify1.exe.config")
for program in PelnoMexIE.exe PelnoMexFirefox.exe; do
    cp stubs/VendorServer/bin/Debug/VendorProgram.exe "$installer/$program"
done
port="${PELNOMEX_SERVER_PORT:-8082}"
mono stubs/VendorServer/bin/Debug/VendorServer.exe "$port" &
server=$!
trap 'kill $server' EXIT
export http_proxy="http://127.0.0.1:$port" MONO_PATH="$installer"
mono 003_SelmeTro/src/bin/Debug/SelmeTro.exe
