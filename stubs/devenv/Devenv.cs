// Plain stand-in for the IDE's devenv.exe, a host program that is not rebuilt here: it builds
// nothing and prints the project file and the switches it was given.
using System;

static class Devenv
{
	static void Main(string[] args)
	{
		Console.WriteLine("devenv: " + string.Join(" ", args));
	}
}
