/*
 * Builds the lists of coloring choices shown in combo boxes and converts between their localized
 * labels and integer IDs. A choice's value is either a sentinel ID (zero or a small negative
 * number for intensity, Z, source, plane or set-custom) or a real ARGB color, and the static
 * helpers tell the two apart. ColorItemCollection builds an ordered list of ColorItem entries
 * together with a pipe-separated ComboList string, then fills a combo box from that list.
 * Separately, ColorItemFactory keeps one static ColorItems collection of ColorItemData built from
 * image names, and each item raises change notifications for data binding.
 */
using Jaltazo.Common;
using Jaltazo.Common.Generics;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Jaltazo
{
    namespace Common
    {
        namespace Coloring
        {
            /// <summary>
            /// Pairs a display label with an integer value; ToString returns the label, so a combo
            /// box shows the label.
            /// </summary>
            public class ColorItem
            {
                public string name;
                public int value;
                public ColorItem(string name, int value)
                {
                    this.name = name; this.value = value;
                }
                public override string ToString()
                {
                    return name;
                }
            }

            public class ColorItemCollection
            {
                /// <summary>
                /// These labels are fetched once, when the type is initialized, and the fields keep
                /// those strings even if the localization later returns different text.
                /// </summary>
                public static string ColorNoneKWord = SingletonBase<Localization>.Instance.GetString(389);
                public static string ColorCustomKWord = SingletonBase<Localization>.Instance.GetString(390);

                static readonly string ColorIntensKWord = SingletonBase<Localization>.Instance.GetString(391);
                static readonly string ColorPlaneKWord = SingletonBase<Localization>.Instance.GetString(392);
                static readonly string ColorZKWord = SingletonBase<Localization>.Instance.GetString(393);
                static readonly string ColorSetCustomKWord = SingletonBase<Localization>.Instance.GetString(394);
                static readonly string ColorSourceKWord = SingletonBase<Localization>.Instance.GetString(395);

                List<ColorItem> _colors;

                public List<ColorItem> Groups
                {
                    get { return _colors; }
                    set { _colors = value; }
                }

                /// <summary>
                /// The sentinel IDs share the int range with ARGB colors, so an opaque color whose
                /// ARGB value equals one of them reads as that sentinel; for example, opaque white
                /// is -1, the same as ColorIntensID.
                /// </summary>
                public const int ColorNoneID = 0;
                public const int ColorIntensID = -1;
                public const int ColorZID = -4;
                public const int ColorSetCustomID = -2;
                public const int ColorSourceID = -3;
                public const int ColorByPlane = -5;

                /// <summary>
                /// Checks red, green and blue first, then the sentinels; any other value, including
                /// ColorSetCustomID, gets the custom label.
                /// </summary>
                public static string ID_To_KWord(long id)
                {
                    if (id == Color.Red.ToArgb()) return SingletonBase<Localization>.Instance.GetString(396);
                    if (id == Color.Green.ToArgb()) return SingletonBase<Localization>.Instance.GetString(397);
                    if (id == Color.Blue.ToArgb()) return SingletonBase<Localization>.Instance.GetString(398);
                    if (id == ColorNoneID) return ColorNoneKWord;
                    if (id == ColorIntensID) return ColorIntensKWord;
                    if (id == ColorZID) return ColorZKWord;
                    if (id == ColorSourceID) return ColorSourceKWord;
                    if (id == ColorByPlane) return ColorPlaneKWord;
                    return ColorCustomKWord;
                }
                /// <summary>
                /// Reverses ID_To_KWord, except that unknown labels and the custom label itself
                /// both map to ColorSetCustomID, because a label carries no ARGB value.
                /// </summary>
                public static int KWord_To_ID(string kw)
                {
                    if (kw == SingletonBase<Localization>.Instance.GetString(396)) return Color.Red.ToArgb();
                    if (kw == SingletonBase<Localization>.Instance.GetString(397)) return Color.Green.ToArgb();
                    if (kw == SingletonBase<Localization>.Instance.GetString(398)) return Color.Blue.ToArgb();
                    if (kw == ColorNoneKWord) return ColorNoneID;
                    if (kw == ColorIntensKWord) return ColorIntensID;
                    if (kw == ColorZKWord) return ColorZID;
                    if (kw == ColorSourceKWord) return ColorSourceID;
                    if (kw == ColorPlaneKWord) return ColorByPlane;
                    return ColorSetCustomID;
                }

                /// <summary>
                /// Holds the labels joined by '|' in the same order as _colors, so a position in
                /// this string matches an index in the list, except for the final item added by the
                /// second constructor.
                /// </summary>
                public string ComboList = "";
                /// <summary>
                /// Builds the basic list of five choices in this order: none, red, green, blue, and
                /// a custom entry whose value is customColor.
                /// </summary>
                public ColorItemCollection(int customColor)
                {
                    ComboList = "";
                    _colors = new List<ColorItem>();

                    _colors.Add(new ColorItem(ColorNoneKWord, ColorNoneID));
                    ComboList = ColorNoneKWord;
                    string kword = SingletonBase<Localization>.Instance.GetString(396);
                    _colors.Add(new ColorItem(kword, Color.Red.ToArgb()));
                    ComboList += "|" + kword;
                    kword = SingletonBase<Localization>.Instance.GetString(397);
                    _colors.Add(new ColorItem(kword, Color.Green.ToArgb()));
                    ComboList += "|" + kword;
                    kword = SingletonBase<Localization>.Instance.GetString(398);
                    _colors.Add(new ColorItem(kword, Color.Blue.ToArgb()));
                    ComboList += "|" + kword;
                    _colors.Add(new ColorItem(ColorCustomKWord, customColor));
                    ComboList += "|" + ColorCustomKWord;
                }
                /// <summary>
                /// Builds the point-cloud list. Intensity appears only when the project's intensity
                /// range is non-empty (min differs from max), and plane coloring appears only for
                /// slices. With both present, the ten items are none, intensity, Z, plane, source,
                /// red, green, blue, custom and set-custom.
                /// </summary>
                public ColorItemCollection(int customColor, bool isSlice, PointCloudEngine.PROJECT_SETTINGS settings)
                {
                    ComboList = "";
                    _colors = new List<ColorItem>();
                    _colors.Add(new ColorItem(ColorNoneKWord, ColorNoneID));
                    ComboList = ColorNoneKWord;
                    if (settings.intensityMin != settings.intensityMax)
                    {
                        _colors.Add(new ColorItem(ColorIntensKWord, ColorIntensID));
                        ComboList += "|" + ColorIntensKWord;
                    }
                    _colors.Add(new ColorItem(ColorZKWord, ColorZID));
                    ComboList += "|" + ColorZKWord;
                    if (isSlice)
                    {
                        _colors.Add(new ColorItem(ColorPlaneKWord, ColorByPlane));
                        ComboList += "|" + ColorPlaneKWord;
                    }

                    _colors.Add(new ColorItem(ColorSourceKWord, ColorSourceID));
                    ComboList += "|" + ColorSourceKWord;
                    string kword = SingletonBase<Localization>.Instance.GetString(396);
                    _colors.Add(new ColorItem(kword, Color.Red.ToArgb()));
                    ComboList += "|" + kword;
                    kword = SingletonBase<Localization>.Instance.GetString(397);
                    _colors.Add(new ColorItem(kword, Color.Green.ToArgb()));
                    ComboList += "|" + kword;
                    kword = SingletonBase<Localization>.Instance.GetString(398);
                    _colors.Add(new ColorItem(kword, Color.Blue.ToArgb()));
                    ComboList += "|" + kword;
                    _colors.Add(new ColorItem(ColorCustomKWord, customColor));
                    ComboList += "|" + ColorCustomKWord;
                    // This entry goes into the list but not into ComboList, so ComboList holds one
                    // label fewer than _colors.
                    _colors.Add(new ColorItem(ColorSetCustomKWord, ColorSetCustomID));
                }
                /// <summary>
                /// Returns true for any value that is not a sentinel ID, so every ARGB color
                /// counts, including the predefined red, green and blue.
                /// </summary>
                public static bool IsColor(int cl)
                {
                    if (cl == ColorNoneID || cl == ColorIntensID || cl == ColorZID || cl == ColorSourceID || cl == ColorSetCustomID || cl == ColorByPlane) return false;
                    return true;
                }
                /// <summary>
                /// Returns true for the six sentinel IDs and the three built-in colors; a custom
                /// ARGB value returns false.
                /// </summary>
                public static bool IsColorPredefined(int cl)
                {
                    if (cl == ColorByPlane || cl == ColorNoneID || cl == ColorIntensID || cl == ColorZID || cl == ColorSetCustomID || cl == ColorSourceID || cl == Color.Red.ToArgb() || cl == Color.Green.ToArgb() || cl == Color.Blue.ToArgb())
                    {
                        return true;
                    }
                    return false;
                }
                /// <summary>
                /// Appends every item without clearing the existing ones. When several items share
                /// the value cl, the last match stays selected; for example, a customColor equal to
                /// red selects the custom entry.
                /// </summary>
                public void PopulateCombo(ComboBox cb, int cl)
                {
                    for (int i = 0; i < _colors.Count; i++)
                    {
                        cb.Items.Add(_colors[i]);
                        if (cl == _colors[i].value)
                        {
                            cb.SelectedItem = _colors[i];
                        }
                    }
                }

                /// <summary>
                /// Returns the first item with the given value, or null when none matches.
                /// </summary>
                public ColorItem Get(int cl)
                {
                    for (int i = 0; i < _colors.Count; i++)
                    {
                        if (cl == _colors[i].value)
                        {
                            return _colors[i];
                        }
                    }
                    return null;
                }
            }

            /// <summary>
            /// Holds an image name for data binding. The hash field comes from the file name
            /// without its extension, so the same name in different folders gets the same hash.
            /// </summary>
            public class ColorItemData : INotifyPropertyChanged
            {
                private string name;
                public ColorItemData(string imageName)
                {
                    ImageName = imageName;
                    hash = Path.GetFileNameWithoutExtension(name).GetHashCode();
                }

                public string ImageName
                {
                    get { return name; }
                    set
                    {
                        // Setting an equal string returns early, so no PropertyChanged events
                        // fire.
                        if (string.Equals(name, value)) { return; }
                        name = value;
                        NotifyPropertyChanged("ImageName");
                        NotifyPropertyChanged(ImageName);
                    }
                }
                public int hash;

                public event PropertyChangedEventHandler PropertyChanged;

                /// <summary>
                /// Raises PropertyChanged only when at least one handler is attached.
                /// </summary>
                protected void NotifyPropertyChanged(string property)
                {
                    if (PropertyChanged != null)
                    {
                        PropertyChanged(this, new PropertyChangedEventArgs(property));
                    }
                }
            }
            /// <summary>
            /// Keeps a single static image collection. Each Create call replaces that collection
            /// and resets count, and TheImages is null until the first call.
            /// </summary>
            public class ColorItemFactory
            {
                public static int count = 0;
                
                public static void Create(List<string> images)
                {
                    count = images.Count;
                    _theImages = new ColorItems(images);

               }
                static ColorItems _theImages;
                public static ColorItems TheImages
                {
                    get { return _theImages; }
                }
            }

            /// <summary>
            /// Wraps each image name in a ColorItemData in list order, so bound views are notified
            /// of later additions and removals.
            /// </summary>
            public class ColorItems : ObservableCollection<ColorItemData>
            {
                public ColorItems(List<string> images)
                {
                    for (int i = 0; i < images.Count; i++)
                        this.Add(new ColorItemData(images[i]));
                }
            }
        }
    }
}
