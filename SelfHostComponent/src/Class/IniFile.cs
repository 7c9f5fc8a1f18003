using System;
using System.Collections.Generic;
using System.IO;

namespace SelfHostComponent.Class
{
    /// <summary>
    /// Reads and writes "key=value" lines under "[section]" headers of one .ini file.
    /// </summary>
    class IniFile
    {
        /// <summary>
        /// Full pathname of the .ini file
        /// </summary>
        private string path;

        /// <summary>
        /// Constructor. The file is created by the first Write.
        /// </summary>
        /// <param name="iniPath">Full pathname of the .ini file</param>
        public IniFile(string iniPath)
        {
            path = iniPath;
        }

        /// <summary>
        /// Read the value of a key in a section
        /// </summary>
        /// <returns>The value, or an empty string when the file, section or key is missing</returns>
        public string Read(string key, string section)
        {
            List<string> lines = ReadLines();
            int index = FindKey(lines, key, section);
            if (index < 0)
            {
                return "";
            }

            string line = lines[index];
            return line.Substring(line.IndexOf('=') + 1).Trim();
        }

        /// <summary>
        /// Write the value of a key in a section, adding the section and the key when missing
        /// </summary>
        public void Write(string key, string value, string section)
        {
            List<string> lines = ReadLines();
            int index = FindKey(lines, key, section);
            if (index >= 0)
            {
                lines[index] = key + "=" + value;
            }
            else
            {
                int sectionLine = FindSection(lines, section);
                if (sectionLine < 0)
                {
                    lines.Add("[" + section + "]");
                    lines.Add(key + "=" + value);
                }
                else
                {
                    int end = sectionLine + 1;
                    while (end < lines.Count && !lines[end].Trim().StartsWith("["))
                    {
                        end++;
                    }
                    lines.Insert(end, key + "=" + value);
                }
            }
            File.WriteAllLines(path, lines);
        }

        private List<string> ReadLines()
        {
            if (!File.Exists(path))
            {
                return new List<string>();
            }
            return new List<string>(File.ReadAllLines(path));
        }

        private static int FindSection(List<string> lines, string section)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                if (string.Equals(lines[i].Trim(), "[" + section + "]", StringComparison.OrdinalIgnoreCase))
                {
                    return i;
                }
            }
            return -1;
        }

        private static int FindKey(List<string> lines, string key, string section)
        {
            int sectionLine = FindSection(lines, section);
            if (sectionLine < 0)
            {
                return -1;
            }

            for (int i = sectionLine + 1; i < lines.Count && !lines[i].Trim().StartsWith("["); i++)
            {
                int equal = lines[i].IndexOf('=');
                if (equal > 0 && string.Equals(lines[i].Substring(0, equal).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    return i;
                }
            }
            return -1;
        }
    }
}
