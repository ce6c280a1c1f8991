// Stand-in for the icon-extraction library the shell uses (class IconExtractor: GetIcon, SplitIcon),
// which no registry here serves. GetIcon takes the icon the system associates with the file; SplitIcon
// splits an icon into its images by reading the icon file format.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;

public class IconExtractor : IDisposable
{
    readonly string _fileName;

    public IconExtractor(string fileName)
    {
        if (!File.Exists(fileName)) throw new FileNotFoundException(fileName);
        _fileName = fileName;
    }

    /// <summary>The file's icon; only index 0 (the associated icon) is known here.</summary>
    public Icon GetIcon(int index) => Icon.ExtractAssociatedIcon(_fileName);

    /// <summary>One icon per image of the icon file (ICONDIR, then 16-byte entries, then the images).</summary>
    public static Icon[] SplitIcon(Icon icon)
    {
        byte[] data;
        using (var stream = new MemoryStream())
        {
            icon.Save(stream);
            data = stream.ToArray();
        }
        int count = BitConverter.ToInt16(data, 4);
        var icons = new List<Icon>();
        for (int i = 0; i < count; i++)
        {
            int entry = 6 + 16 * i;
            int size = BitConverter.ToInt32(data, entry + 8);
            int offset = BitConverter.ToInt32(data, entry + 12);
            using (var one = new MemoryStream())
            using (var writer = new BinaryWriter(one))
            {
                writer.Write((short)0);
                writer.Write((short)1);
                writer.Write((short)1);
                writer.Write(data, entry, 12);
                writer.Write(22);
                writer.Write(data, offset, size);
                one.Position = 0;
                icons.Add(new Icon(one));
            }
        }
        return icons.ToArray();
    }

    public void Dispose() { }
}
