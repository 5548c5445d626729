#!/usr/bin/env bash
# Starts Up_InOut beside In_Out stand-in 1.0.0 in run/app, pointed through http_proxy at the update server stand-in,
# which offers In_Out stand-in 1.1.0 with Version.txt VERSION (default 1.1.0; 1.0.0 tries the up-to-date case).
set -e
cd "$(dirname "$0")"
bash build.sh > /dev/null
rm -rf run && mkdir -p run/server/update/In_Out && cp -r out/app run/app
printf %s "${1:-1.1.0}" > run/server/update/In_Out/Version.txt
(cd out/in_out-1.1.0 && python3 -m zipfile -c ../../run/server/update/In_Out/update.zip In_Out.exe)
mono out/server/UpdateServer.exe 8089 run/server & trap "kill $!" EXIT; sleep 1
MONO_IOMAP=all http_proxy=http://127.0.0.1:8089 mono run/app/UpInOut.exe
sleep 2 && cat run/app/In_Out.log
