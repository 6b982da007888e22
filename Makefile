# Builds every project and runs all the tests.
test:
	dotnet test demos.slnx
