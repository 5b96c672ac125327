/*
 * Runs the console program's entry point in this process and checks its printed walkthrough, once
 * with the stub token present and once with EPAS_NO_TOKEN set so that opening the device fails.
 * Both tests swap the process-wide Console.Out, and one sets an environment variable, so the
 * attribute below turns off parallel runs that would mix their output.
 */
using System;
using System.IO;
using System.Reflection;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class ConsoleTests
{
    private static string RunMain()
    {
        TextWriter console = Console.Out;
        StringWriter output = new StringWriter();
        Console.SetOut(output);
        try
        {
            // The program is found by assembly name and run with an empty argument array; the
            // finally block restores the console even when Main throws, which Invoke reports as a
            // TargetInvocationException.
            Assembly.Load("ConsoleApplication1").EntryPoint.Invoke(null, new object[] { new string[0] });
        }
        finally
        {
            Console.SetOut(console);
        }
        return output.ToString();
    }

    [Fact]
    public void WalkThroughReadsFileOneBackAndClosesTheToken()
    {
        string output = RunMain();
        Assert.Contains("    File Content : 38383838", output);
        Assert.EndsWith("Close the opened token..." + Environment.NewLine, output);
    }

    [Fact]
    public void WalkThroughWithoutTokenReportsTheException()
    {
        // The stub Token's OpenDevice throws its unit-not-found error while this variable is set;
        // clearing it in finally lets later tests find a token again.
        Environment.SetEnvironmentVariable("EPAS_NO_TOKEN", "1");
        try
        {
            Assert.EndsWith("Try to open a token... " + Environment.NewLine + "Access Key Exception..." + Environment.NewLine, RunMain());
        }
        finally
        {
            Environment.SetEnvironmentVariable("EPAS_NO_TOKEN", null);
        }
    }
}
