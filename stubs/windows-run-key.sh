#!/bin/sh
# Stand-in for the host, Windows: every Windows profile has the key
# HKCU\Software\Microsoft\Windows\CurrentVersion\Run, where frmOption writes the
# start-up entry. Mono's file registry under $HOME/.mono/registry starts without it;
# this gives it the key, empty, as Windows has it (Mono keeps key names in lower case).
mkdir -p "$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"
