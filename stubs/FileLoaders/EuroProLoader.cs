// Stand-in for the section-library loader: reads the European I/H sections of EuroSections.txt (built in).
using System;
using System.Collections;
using System.Globalization;
using System.IO;

namespace FileLoaders.Libs.Sections
{
    [Serializable]
    public class SectionType
    {
        public string LABEL;
        public float D, B, T, TF, KDES, A, IX, IY, ZX, ZY;
    }

    public class EuroProLoader
    {
        // The sections by LABEL.
        public Hashtable Sections = new Hashtable();

        public void Load()
        {
            var table = new Hashtable();
            using (var reader = new StreamReader(typeof(EuroProLoader).Assembly.GetManifestResourceStream("EuroSections.txt")))
            {
                string[] columns = null;
                for (string line = reader.ReadLine(); line != null; line = reader.ReadLine())
                {
                    if (line.StartsWith("#") || line.Trim() == "") continue;
                    string[] cells = line.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
                    if (columns == null) { columns = cells; continue; }
                    var section = new SectionType();
                    for (int i = 0; i < columns.Length; i++)
                    {
                        var field = typeof(SectionType).GetField(columns[i]);
                        field.SetValue(section, i == 0 ? (object)cells[i] : float.Parse(cells[i], CultureInfo.InvariantCulture));
                    }
                    table[section.LABEL] = section;
                }
            }
            Sections = table;
        }
    }
}
