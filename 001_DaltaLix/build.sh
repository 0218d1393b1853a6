#!/usr/bin/env bash
# Builds the C# part (DaltaLix library, mdxconv and the stand-ins in stubs/) and runs its tests.
# From the repo root: bash 001_DaltaLix/build.sh
set -e
cd "$(dirname "$0")"
dotnet build src/mdxconv/mdxconv.csproj -c Release
dotnet test tests/DaltaLix.Tests/DaltaLix.Tests.csproj -c Release
