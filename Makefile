# Builds the board stand-in and every project, then runs all the tests on the stand-in.
export LD_LIBRARY_PATH := $(CURDIR)/stubs/FAMIO:$(LD_LIBRARY_PATH)

test: stubs/FAMIO/libFAMIO.so
	dotnet test demos.slnx

stubs/FAMIO/libFAMIO.so: stubs/FAMIO/famio.c
	cc -shared -fPIC -O2 -Wall -pthread -o $@ $<
