# Builds the program with its stand-ins (make), runs every test under Xvfb (make test) and starts
# the program in the current DISPLAY with its stand-ins (make start).
NATIVE = stubs/bin/libSrmDrvr.so stubs/bin/ptyshim.so
PRELOAD = LD_PRELOAD=$(CURDIR)/stubs/bin/ptyshim.so

build: $(NATIVE)
	dotnet build src/WindowsApplication1.vbproj

stubs/bin/libSrmDrvr.so: stubs/SrmDrvr/srmdrvr.c
	mkdir -p stubs/bin && gcc -shared -fPIC -Wall -O2 -o $@ $<

stubs/bin/ptyshim.so: stubs/ptyshim/ptyshim.c
	mkdir -p stubs/bin && gcc -shared -fPIC -Wall -O2 -o $@ $< -ldl

test: $(NATIVE)
	xvfb-run -a env $(PRELOAD) dotnet test tests/WindowsApplication1.Tests.vbproj

start: build
	./start.sh

.PHONY: build test start
