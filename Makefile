# make test: builds the program, the stand-ins in stubs/ and the tests, then runs the tests
# under Xvfb. make run: starts the program.
OUT = src/bin/Debug/net48
TEST_OUT = tests/bin/Debug/net48
XUNIT = $(shell dotnet nuget locals global-packages -l | sed -n 's/^global-packages: //p')xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
NATIVE = libkernel32.so TELREDOR_CheckHash.dll KsPhotoCheck.dll

build:
	dotnet build tests/WelbeMex.Tests.vbproj
	gcc -shared -fPIC -o stubs/libkernel32.so stubs/kernel32.c
	gcc -shared -fPIC -DRECORD='"TELREDOR"' -DFUNC=TELREDOR_CheckHashValue -o stubs/TELREDOR_CheckHash.dll stubs/checkhash.c
	gcc -shared -fPIC -DRECORD='"KS"' -DFUNC=KS_CheckHashValue -o stubs/KsPhotoCheck.dll stubs/checkhash.c
	for f in $(NATIVE); do cp stubs/$$f $(OUT)/; cp stubs/$$f $(TEST_OUT)/; done

test: build
	home=$$(mktemp -d) && cd $(TEST_OUT) && env -u XDG_CONFIG_HOME HOME=$$home MONO_IOMAP=all \
		xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono $(XUNIT) WelbeMex.Tests.dll -noshadow

run: build
	cd $(OUT) && if [ -z "$$DISPLAY" ]; then export DISPLAY=:99; Xvfb :99 -screen 0 1280x1024x24 & sleep 1; fi; \
		MONO_IOMAP=all mono WelbeMex.exe

.PHONY: build test run
