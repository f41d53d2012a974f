# Builds the Windows stand-in, both programs and the tests; runs the tests or the server.
STUBS := stubs/win32/libuser32.so stubs/win32/libkernel32.so
SERVER := 001_MidRadioCtlServer/bin/Debug/net48/MidRadioCtlServer.exe

export LD_LIBRARY_PATH := $(CURDIR)/stubs/win32$(if $(LD_LIBRARY_PATH),:$(LD_LIBRARY_PATH))

.PHONY: build test server

stubs/win32/lib%.so: stubs/win32/%.c
	gcc -shared -fPIC -o $@ $<

build: $(STUBS)
	dotnet build MidRadio.sln

test: build
	xvfb-run -a dotnet test MidRadio.sln --no-build

server: build
	mono $(SERVER)
