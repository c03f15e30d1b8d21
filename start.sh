#!/usr/bin/env bash
# Starts the program here: builds it, starts the SQL Server stand-in (over PostgreSQL) and the licence, news,
# phone-book, company-register, gift-card, web-shop, company-lookup, SMS, Elma, relay and UniMicro stand-ins on 127.0.0.1, then
# runs GaldeRel.exe under Mono (inside xvfb-run where there is no display).
set -e
cd "$(dirname "$0")"
dotnet build GaldeRel.sln -v q -nologo
stubs/SqlServer/sqlserver.sh start
mono stubs/LicenceServer/bin/Debug/net48/LicenceServer.exe & licence=$!
mono stubs/PCKInfo/bin/Debug/net48/PCKInfo.exe & info=$!
mono stubs/Phonebook/bin/Debug/net48/Phonebook.exe & phonebook=$!
mono stubs/Brreg/bin/Debug/net48/Brreg.exe & brreg=$!
mono stubs/GiftCardService/bin/Debug/net48/GiftCardService.exe & giftcard=$!
mono stubs/WebShopService/bin/Debug/net48/WebShopService.exe & webshop=$!
mono stubs/CompanyLookup/bin/Debug/net48/CompanyLookup.exe & lookup=$!
mono stubs/Sms/bin/Debug/net48/Sms.exe & sms=$!
mono stubs/Elma/bin/Debug/net48/Elma.exe & elma=$!
mono stubs/RelayServer/bin/Debug/net48/RelayServer.exe & relay=$!
mono stubs/UniMicro/bin/Debug/net48/UniMicro.exe & unimicro=$!
trap 'kill $licence $info $phonebook $brreg $giftcard $webshop $lookup $sms $elma $relay $unimicro 2>/dev/null || true' EXIT
cd 012_GaldeRel/src/bin/Debug/net48
export MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
if [ -n "$DISPLAY" ]; then mono GaldeRel.exe "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono GaldeRel.exe "$@"; fi
