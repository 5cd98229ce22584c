# Builds both programs, the stand-ins and the tests, and runs them under Xvfb with MONO_IOMAP=all.
export MONO_IOMAP = all
UPD := 002_BELLEDEX/src/bin/Debug/net48
DESKTOP := C:/Documents and Settings/user/デスクトップ

.PHONY: test updater waitmsg services

stubs/kernel32/libkernel32.so: stubs/kernel32/kernel32.c
	gcc -shared -fPIC -O2 -Wall -o $@ $<

stubs/target/UPDTARGET: stubs/target/UPDTARGET.c
	gcc -O2 -Wall -o $@ $<

services:
	bash stubs/services.sh

test: stubs/kernel32/libkernel32.so stubs/target/UPDTARGET services
	LD_LIBRARY_PATH="$(CURDIR)/tests/bin/Debug/net48" xvfb-run -a dotnet test tests/BELLEDEX.Tests.vbproj

# The target program's folder (pg_path "target") and the desktop folder lie below the updater's
# folder, its working directory; the target folder is on PATH, where Mono finds the program.
updater: stubs/kernel32/libkernel32.so stubs/target/UPDTARGET services
	dotnet build 002_BELLEDEX/src/BELLEDEX.vbproj
	mkdir -p "$(UPD)/target" "$(UPD)/$(DESKTOP)"
	cp -n stubs/target/UPDTARGET stubs/target/UPDTARGET.ini "$(UPD)/target/"
	cd "$(UPD)" && PATH="$$PWD/target:$$PATH" xvfb-run -a mono BELLEDEX.exe

waitmsg:
	dotnet build 001_BELLEDEX/src/BELLEDEX.vbproj
	xvfb-run -a mono 001_BELLEDEX/src/bin/Debug/net48/WaitMSG.exe
