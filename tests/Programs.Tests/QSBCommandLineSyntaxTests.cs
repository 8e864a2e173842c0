/*
 * Loads the QSBCommandLine assembly, runs its Main in this process with no arguments and checks
 * that the only output is the syntax line.
 */
using System;
using System.IO;
using System.Reflection;
using Xunit;

public class QSBCommandLineSyntaxTests
{
	static string RunMain(params string[] args)
	{
		MethodInfo main = Assembly.Load("QSBCommandLine").GetType("QSBCommandLine.Program")
			.GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
		// Console output is captured and then restored in the finally block, even if Main throws.
		TextWriter saved = Console.Out;
		var output = new StringWriter();
		Console.SetOut(output);
		try { main.Invoke(null, new object[] { args }); }
		finally { Console.SetOut(saved); }
		return output.ToString();
	}

	[Fact]
	public void PrintsOnlyTheSyntaxLineWithoutAPort()
	{
		Assert.Equal("Syntax: QSBCommandLine COMx" + Environment.NewLine, RunMain());
	}
}
