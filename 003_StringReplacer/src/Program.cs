/*
 * Rewrites a file in place, replacing each occurrence of one text with the first of three
 * pipe-separated values, which also prefixes the file path.
 */
using System;
using System.IO;
using System.Text;

namespace StringReplacer
{
    class Program
    {
        static void Main(string[] args)
        {
            string arguments = args[0];
            string[] parameters = arguments.Split('|');

            if (parameters.Length == 3)
            {
                // For "C:\d\|a.txt|X" the file is C:\d\a.txt, and each X becomes C:\d\.
                string file = parameters[0] + parameters[1];

                if (File.Exists(file))
                {
                    string content = null;
                    using (StreamReader reader = new StreamReader(file))
                    {
                        content = reader.ReadToEnd();
                    }

                    content = content.Replace(parameters[2], parameters[0]);

                    // False truncates the file, so the new text overwrites the old instead of
                    // appending.
                    using (StreamWriter writer = new StreamWriter(file, false, Encoding.UTF8))
                    {
                        writer.Write(content);
                    }
                }
            }
        }
    }
}
