#!/usr/bin/env bash
# Installs what the program needs from Debian, builds the demo database and writes the
# registry keys the parts read into the checkout's own registry folder (run/registry).
set -eu
repo=$(cd "$(dirname "$0")" && pwd)
packages="mono-devel mono-fastcgi-server4 nginx-light libmono-sqlite4.0-cil sqlite3"
if ! dpkg -s $packages >/dev/null 2>&1; then
	apt-get update -q
	DEBIAN_FRONTEND=noninteractive apt-get install -y -q $packages
fi
rm -f "$repo/common/WebGridDemo.mdb"
sqlite3 "$repo/common/WebGridDemo.mdb" < "$repo/common/WebGridDemo.sql"
# The pages strip the last \segment of the value and add \common\WebGridDemo.mdb.
MONO_REGISTRY_PATH="$repo/run/registry" csharp -e '
	var machine = Microsoft.Win32.Registry.LocalMachine;
	machine.CreateSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP").SetValue(null, @"'"$repo"'\bin");
	foreach (var version in new[] { "7.0", "7.1" })
		machine.CreateSubKey(@"SOFTWARE\Microsoft\VisualStudio\" + version).SetValue("InstallDir", "'"$repo"'/stubs/devenv/bin/");'
