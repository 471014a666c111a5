using System;
using System.IO;
using Xunit;

public class ProgramTests
{
    // Runs fenriNo's Main in a fresh folder against the BERT stand-in, with the given board id and input;
    // gives what it printed and the clock files it wrote.
    static string Run(string boardId, string input, out string[] clockFiles)
    {
        string folder = Path.Combine(Path.GetTempPath(), "fenriNo" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        string oldDir = Environment.CurrentDirectory;
        TextWriter oldOut = Console.Out;
        TextReader oldIn = Console.In;
        var output = new StringWriter();
        Environment.SetEnvironmentVariable("MLBERT_BOARD_ID", boardId);
        Environment.CurrentDirectory = folder;
        Console.SetOut(output);
        Console.SetIn(new StringReader(input));
        try
        {
            // The entry point is invoked with an empty argument array.
            typeof(fenriNo.Wrapper).Assembly.EntryPoint.Invoke(null, new object[] { new string[0] });
        }
        finally
        {
            Console.SetOut(oldOut);
            Console.SetIn(oldIn);
            Environment.CurrentDirectory = oldDir;
            Environment.SetEnvironmentVariable("MLBERT_BOARD_ID", null);
            // Only the file names are kept, collected before the folder is deleted.
            clockFiles = Directory.Exists(Path.Combine(folder, "clk")) ? Directory.GetFiles(Path.Combine(folder, "clk")) : new string[0];
            clockFiles = Array.ConvertAll(clockFiles, Path.GetFileName);
            Directory.Delete(folder, true);
        }
        return output.ToString();
    }

    static int Count(string text, string part)
    {
        // Counts by splitting: "xAyAz" split on "A" gives three parts, so two matches.
        return text.Split(new[] { part }, StringSplitOptions.None).Length - 1;
    }

    [Fact]
    public void EmphasisBoardRunsItsStepsAndCountsInsertedErrorsOnLaneZero()
    {
        string[] clockFiles;
        // The input gives the address, then "abc" and "18", which are both rejected, then 25, and
        // blank lines to step through the remaining prompts.
        string text = Run("4039", "127.0.0.1\nabc\n18\n25\n\n\n\n\n\n\n", out clockFiles);
        Assert.Contains("Connected to board ID : 4039", text);
        Assert.Equal(2, Count(text, "Invalid Line rate"));
        Assert.Contains("Setting PostEmphasis level to Min : True", text);
        Assert.Contains("PRBS Locked ch : 3 = True", text);
        Assert.DoesNotContain("Phase Skew", text);
        Assert.Equal(2, Count(text, "BER ch : 3 = 0\n"));
        Assert.Equal(2, Count(text, "BER ch : 0 = 0 in 0s"));
        // Carriage returns are removed so the expected text, written with \n, also matches Windows
        // line ends; inserted errors show up only on channel 0.
        Assert.Contains("Insert 1 Errors on ch : 0 = True\nBER ch : 0 = 1 in 0s\nBER ch : 1 = 0 in 0s", text.Replace("\r", ""));
        Assert.Contains("Insert 40 Errors on ch : 0 = True\nBER ch : 0 = 40 in 0s\nBER ch : 1 = 0 in 0s", text.Replace("\r", ""));
        Assert.Equal(4, Count(text, "BER ch : 2 = 0 in 0s"));
        Assert.Contains("M_LineRate = 25 , 25 , 25 , 25 , ", text);
        Assert.Contains("M_PostEmphasis = 5 , 5 , 5 , 5 , ", text);
        Assert.EndsWith("Exiting Application", text.TrimEnd());
        Assert.Equal(new[] { "25.clk" }, clockFiles);
    }

    [Fact]
    public void JitterBoardRunsTheJitterStepsInstead()
    {
        // Board 4139 runs the jitter steps, with 10.3125 accepted as the first line rate.
        string text = Run("4139", "127.0.0.1\n10.3125\n\n\n\n\n\n\n\n", out _);
        Assert.DoesNotContain("Testing PreEmphasis", text);
        Assert.Contains("Phase Skew to 2000 ch : 3 = True", text);
        Assert.Contains("AM RJ to Min  ch : 3 = True", text);
        Assert.Equal(14, Count(text, " = 0 in 0s"));
        Assert.Contains("BER ch : 0 = 40 in 0s", text);
        Assert.Contains("M_LineRate = 10.3125 , 10.3125 , 10.3125 , 10.3125 , ", text);
        Assert.EndsWith("Exiting Application", text.TrimEnd());
    }

    [Fact]
    public void AnAddressOfNoBoardEndsWithAConnectionError()
    {
        // An address that reaches no board must end with the connection error, before any board is
        // reported.
        string text = Run("4039", "no address\n\n", out _);
        Assert.Contains("Error Connection", text);
        Assert.DoesNotContain("Connected to board ID", text);
    }
}
