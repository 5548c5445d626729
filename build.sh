#!/usr/bin/env bash
# Builds Up_InOut beside In_Out stand-in 1.0.0 into out/app, In_Out stand-in 1.1.0 into out/in_out-1.1.0
# and the update server stand-in into out/server.
set -e
cd "$(dirname "$0")"
dotnet build src -o out/app
dotnet build stubs/In_Out -p:Version=1.1.0 -o out/in_out-1.1.0
dotnet build stubs/In_Out -p:Version=1.0.0 -o out/app
dotnet build stubs/UpdateServer -o out/server
