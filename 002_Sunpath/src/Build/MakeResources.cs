// Build-time tool (not part of the plug-in): the part's original images are missing, so this writes
// blank placeholder images into the two .resources files that the code asks for:
//   Sunpath.Properties.Resources.resources - one flat image for each name that
//     Properties/Resources.Designer.cs looks up,
//   Sunpath.SunpathControl.resources - the tooltips (empty), the header images and the three image
//     lists of SunpathControl.Components.Designer.cs, each list filled from Properties.Resources by
//     its key names.
// Compiled with mcs and run under Mono by Sunpath.csproj; argument: the output folder.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Text.RegularExpressions;
using System.Windows.Forms;

static class MakeResources
{
    static Size SizeFor(string name)
    {
        if (name.StartsWith("merge_")) return new Size(22, 12);
        if (name.StartsWith("kłódka")) return new Size(11, 14);
        if (name.StartsWith("header_")) return new Size(13, 13);
        if (name == "clip") return new Size(10, 22);
        if (name == "edit" || name == "get_angle") return new Size(14, 13);
        if (name.StartsWith("zegarek")) return new Size(15, 15);
        return new Size(24, 24);
    }

    static Bitmap Blank(Size size, Color color)
    {
        Bitmap b = new Bitmap(size.Width, size.Height);
        using (Graphics g = Graphics.FromImage(b))
        {
            g.Clear(color);
        }
        return b;
    }

    // "01 wstaw linijkę - normalny.png" -> "_01_wstaw_linijkę___normalny", as the resource designer names it
    static string ResourceName(string key)
    {
        string n = Regex.Replace(Path.GetFileNameWithoutExtension(key), @"[^\p{L}\p{Nd}_]", "_");
        return char.IsDigit(n[0]) ? "_" + n : n;
    }

    static ImageListStreamer Streamer(List<Image> images, Size size)
    {
        ImageList il = new ImageList();
        il.ImageSize = size;
        foreach (Image i in images) il.Images.Add(i);
        ImageListStreamer s = il.ImageStream;
        // Mono's streamer built from a list serializes only its own image array and size.
        BindingFlags bf = BindingFlags.NonPublic | BindingFlags.Instance;
        FieldInfo fi = typeof(ImageListStreamer).GetField("images", bf);
        if (fi != null && fi.GetValue(s) == null)
        {
            fi.SetValue(s, images.ToArray());
            typeof(ImageListStreamer).GetField("image_size", bf).SetValue(s, size);
        }
        return s;
    }

    static int Main(string[] args)
    {
        string outDir = args[0];
        string srcDir = args.Length > 1 ? args[1] : Directory.GetCurrentDirectory();

        Dictionary<string, Bitmap> props = new Dictionary<string, Bitmap>();
        string propsCode = File.ReadAllText(Path.Combine(srcDir, "Properties", "Resources.Designer.cs"));
        foreach (Match m in Regex.Matches(propsCode, "GetObject\\(\"([^\"]+)\""))
        {
            string name = m.Groups[1].Value;
            props[name] = Blank(SizeFor(name), Color.Gainsboro);
        }
        using (ResourceWriter w = new ResourceWriter(Path.Combine(outDir, "Sunpath.Properties.Resources.resources")))
        {
            foreach (var kv in props) w.AddResource(kv.Key, kv.Value);
        }

        string ctrlCode = File.ReadAllText(Path.Combine(srcDir, "SunpathControl.Components.Designer.cs"));
        using (ResourceWriter w = new ResourceWriter(Path.Combine(outDir, "Sunpath.SunpathControl.resources")))
        {
            foreach (Match m in Regex.Matches(ctrlCode, "resources\\.GetString\\(\"([^\"]+)\"\\)"))
            {
                w.AddResource(m.Groups[1].Value, "");
            }
            foreach (Match m in Regex.Matches(ctrlCode, "resources\\.GetObject\\(\"([^\"]+)\\.(BackgroundImage|InitialImage)\"\\)"))
            {
                w.AddResource(m.Groups[1].Value + "." + m.Groups[2].Value, Blank(new Size(16, 18), Color.LightSteelBlue));
            }
            foreach (Match m in Regex.Matches(ctrlCode, "resources\\.GetObject\\(\"([^\"]+)\\.ImageStream\"\\)"))
            {
                string list = m.Groups[1].Value;
                List<Image> images = new List<Image>();
                Size size = Size.Empty;
                foreach (Match k in Regex.Matches(ctrlCode, "this\\." + Regex.Escape(list) + "\\.Images\\.SetKeyName\\(\\d+, \"([^\"]+)\"\\)"))
                {
                    Bitmap b;
                    if (!props.TryGetValue(ResourceName(k.Groups[1].Value), out b))
                    {
                        Console.Error.WriteLine("MakeResources: no Properties.Resources image for " + k.Groups[1].Value);
                        return 1;
                    }
                    if (size.IsEmpty) size = b.Size;
                    images.Add(b);
                }
                w.AddResource(list + ".ImageStream", Streamer(images, size));
            }
        }
        return 0;
    }
}
