# DraviTro: build, test and start under Mono. The stand-ins in stubs/ take the place of what this
# machine lacks (see README.md): MONO_PATH and LD_LIBRARY_PATH point Mono at stubs/bin.
STUBS := $(CURDIR)/stubs/bin
export MONO_PATH := $(STUBS)
export LD_LIBRARY_PATH := $(STUBS)
export MONO_IOMAP := all

.PHONY: build test start

build:
	mkdir -p stubs/bin
	gcc -shared -fPIC -O2 -o stubs/bin/libwlanapi.so stubs/wlanapi/wlanapi.c
	gcc -shared -fPIC -O2 -o stubs/bin/libBcrypt.so stubs/bcrypt/bcrypt.c
	dotnet build tests/DraviTro.Tests/DraviTro.Tests.vbproj

test: build
	bash tests/run

# The stand-ins work on a fresh copy of stubs/data.
start: build
	rm -rf /tmp/dravitro-data && cp -r stubs/data /tmp/dravitro-data
	STUB_DATA=/tmp/dravitro-data mono src/bin/Debug/net48/DraviTro.exe
