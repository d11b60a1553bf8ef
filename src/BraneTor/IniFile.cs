/*
 * Reads one value from an INI-style file, rereading the whole file on each call. A bracketed line
 * decides whether the lines after it are in the wanted section, and there the first key=value line
 * with a matching key returns its trimmed value.
 */
using System;
using System.IO;

namespace ObmeZo
{
    /// <summary>
    /// Reads values from a Windows INI file. Section and key names match whatever their case;
    /// a missing file, section or key reads as "".
    /// </summary>
    public class IniFile
    {
        private string _fileName;

        public IniFile(string path)
        {
            _fileName = path;
        }

        public string FileName
        {
            get { return _fileName; }
        }

        public bool Exists
        {
            get { return File.Exists(_fileName); }
        }

        public string IniReadValue(string section, string key)
        {
            if (!Exists) return "";
            bool inSection = false;
            foreach (string raw in File.ReadAllLines(_fileName))
            {
                string line = raw.Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    continue;
                }
                int eq = line.IndexOf('=');
                // eq > 0 passes over lines with no '=' or starting with one; only the first '='
                // splits, so "A=b=c" gives "b=c", and a repeated key gives its first value.
                if (inSection && eq > 0 && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    return line.Substring(eq + 1).Trim();
                }
            }
            return "";
        }
    }
}
