# make test: builds everything (native stand-ins included) and runs the tests under Xvfb.
# make run:  starts the program with the stand-ins of stubs/; under Xvfb, with a window manager
#            and a tray, when no desktop is there.
OUT := $(CURDIR)/build
NUNIT = $(shell dotnet nuget locals global-packages --list | sed "s/^global-packages: //")nunit.consolerunner/3.16.3/tools/nunit3-console.exe
DESKTOP := openbox & trayer &
export MONO_IOMAP := all
export LD_LIBRARY_PATH := $(OUT)
export MCEJOY_WINDIR := $(OUT)/windows
export MCEJOY_PADS ?= $(OUT)/pads

.PHONY: build test run

build:
	mkdir -p $(MCEJOY_WINDIR)/ehome
	gcc -shared -fPIC -O2 -o $(OUT)/libuser32.so stubs/native/user32.c
	gcc -shared -fPIC -O2 -o $(OUT)/libkernel32.so stubs/native/kernel32.c
	gcc -O2 -o $(MCEJOY_WINDIR)/ehome/ehshell.exe stubs/native/ehshell.c
	cp "$$(readlink -f "$$(which mono)")" $(OUT)/MCEJOY
	dotnet build tests/MCEJOY.Tests.vbproj

# The tests keep their settings in a registry of their own.
test: build
	rm -rf $(OUT)/test-registry
	MONO_REGISTRY_PATH=$(OUT)/test-registry xvfb-run -a -s "-screen 0 1024x768x24" \
	  sh -c '$(DESKTOP) sleep 2; mono "$(NUNIT)" $(NUNIT_ARGS) --inprocess --workers=0 --noresult tests/bin/Debug/net48/MCEJOY.Tests.dll' \
	  | tee $(OUT)/test.log
	@sed -n 's/.*Test Count: [0-9]*, Passed: \([0-9]*\), Failed: \([0-9]*\).*/\1 passed, \2 failed/p' $(OUT)/test.log | tail -1
	@grep -q "Overall result: Passed" $(OUT)/test.log

# Under Mono another process's name is its executable's, so the program runs through a copy of
# the runtime named MCEJOY, as Windows names MCEJOY.exe (its one-copy check looks for that name).
run: build
	mkdir -p $(MCEJOY_PADS)
	[ -n "$$(ls $(MCEJOY_PADS))" ] || echo "32767 32767" > $(MCEJOY_PADS)/pad1
	if [ -n "$$DISPLAY" ]; then $(OUT)/MCEJOY src/bin/Debug/net48/MCEJOY.exe; \
	else xvfb-run -a sh -c '$(DESKTOP) sleep 2; $(OUT)/MCEJOY src/bin/Debug/net48/MCEJOY.exe'; fi
