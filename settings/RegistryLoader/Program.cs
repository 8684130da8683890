// Loader for the product's registry settings: reads a .reg file ([key] lines, "name"="value" lines) and writes it through Microsoft.Win32.Registry, which Mono keeps in files.
using System;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.Win32;

namespace RegistryLoader
{
    /// <summary>
    /// RegistryLoader.exe file.reg install-folder: every [INSTALLDIR] in a value becomes the
    /// install folder, and such a path takes this system's separator, as an installer writes
    /// its folders. Mono's machine registry is /etc/mono/registry, or MONO_REGISTRY_PATH if set.
    /// </summary>
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length != 2)
            {
                Console.Error.WriteLine("usage: RegistryLoader.exe <file.reg> <install folder>");
                return 2;
            }
            string installFolder = Path.GetFullPath(args[1]);
            RegistryKey key = null;
            foreach (string line in File.ReadAllLines(args[0]))
            {
                Match m;
                if ((m = Regex.Match(line, @"^\[HKEY_LOCAL_MACHINE\\(.+)\]$")).Success)
                {
                    if (key != null)
                        key.Close();
                    key = Registry.LocalMachine.CreateSubKey(m.Groups[1].Value);
                }
                else if ((m = Regex.Match(line, "^(?:\"((?:[^\"\\\\]|\\\\.)*)\"|@)=\"((?:[^\"\\\\]|\\\\.)*)\"$")).Success)
                {
                    string value = Unescape(m.Groups[2].Value);
                    if (value.Contains("[INSTALLDIR]"))
                        value = value.Replace("[INSTALLDIR]", installFolder).Replace('\\', Path.DirectorySeparatorChar);
                    key.SetValue(Unescape(m.Groups[1].Value), value);
                    Console.WriteLine(key.Name + " " + Unescape(m.Groups[1].Value) + " = " + value);
                }
            }
            if (key != null)
                key.Close();
            return 0;
        }

        private static string Unescape(string text)
        {
            return Regex.Replace(text, @"\\(.)", "$1");
        }
    }
}
