/*
 * Runs the StringReplacer program in-process through its entry point, with one argument of the
 * form folder|file|token, and checks the file it rewrites.
 */
using System.IO;
using System.Reflection;
using System.Text;
using Xunit;

public class StringReplacerTests
{
    static void Main(string argument)
    {
        // The program's Main takes a string array, so the argument is wrapped in one.
        Assembly.Load("StringReplacer").EntryPoint.Invoke(null, new object[] { new[] { argument } });
    }

    [Fact]
    public void ReplacesTextWithFolderAndWritesUtf8()
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) + "/";
        Directory.CreateDirectory(folder);
        File.WriteAllText(folder + "setup.ini", "path=%DIR%data\nlog=%DIR%log");

        Main(folder + "|setup.ini|%DIR%");

        byte[] bytes = File.ReadAllBytes(folder + "setup.ini");
        // The rewritten file starts with the UTF-8 byte order mark, and every token is replaced by
        // the folder.
        Assert.Equal(new byte[] { 0xEF, 0xBB, 0xBF }, new[] { bytes[0], bytes[1], bytes[2] });
        Assert.Equal("path=" + folder + "data\nlog=" + folder + "log", File.ReadAllText(folder + "setup.ini", Encoding.UTF8));
    }

    [Fact]
    public void WrongPartCountOrMissingFileChangesNothing()
    {
        string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) + "/";
        Directory.CreateDirectory(folder);
        File.WriteAllText(folder + "a.txt", "X");

        // Four parts, or a file that does not exist, leave the folder untouched and create
        // nothing.
        Main(folder + "|a.txt|X|extra");
        Main(folder + "|missing.txt|X");

        Assert.Equal("X", File.ReadAllText(folder + "a.txt"));
        Assert.False(File.Exists(folder + "missing.txt"));
    }
}
