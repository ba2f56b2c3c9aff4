/*
 * Sets up the shared MigraDoc styles on a document and, before doing so, installs a file-based
 * PDFsharp font resolver when no resolver is set and Windows fonts are not in use. DefineStyles
 * has to run on each Document before it renders: the resolver is process-wide and set only once,
 * while the styles belong to the document passed in. The resolver maps every requested family to a
 * DejaVu face name. GetFont then looks for that face's .ttf file in each font folder, falling back
 * to other files in the same folder.
 */
using System;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;
using MigraDoc.DocumentObjectModel;
using PdfSharp.Fonts;

namespace PnWCommon2
{
    // The report styles every PDF report of the suite uses (written after the copy in 002 modClsCT.vb).
    [StandardModule]
    public sealed class modMisc
    {
        public static void DefineStyles(Document adocument)
        {
            // PDFsharp 6 finds no system fonts off Windows: every report passes here before it renders.
            if (GlobalFontSettings.FontResolver == null && !GlobalFontSettings.UseWindowsFontsUnderWindows)
                GlobalFontSettings.FontResolver = new FileFontResolver();

            // Normal is the base for every style added below with AddStyle(..., "Normal"), so they
            // inherit Times New Roman 12 unless they override it.
            Style stl = adocument.Styles["Normal"];
            stl.Font.Name = "Times New Roman";
            stl.Font.Size = 12;

            stl = adocument.Styles["Heading1"];
            stl.Font.Name = "Tahoma";
            stl.Font.Size = 14;
            stl.Font.Bold = true;
            stl.Font.Color = Colors.DarkBlue;
            stl.ParagraphFormat.PageBreakBefore = true;
            stl.ParagraphFormat.SpaceAfter = 6;

            stl = adocument.Styles["Heading2"];
            stl.Font.Size = 12;
            stl.Font.Bold = true;
            stl.ParagraphFormat.PageBreakBefore = false;
            stl.ParagraphFormat.SpaceBefore = 6;
            stl.ParagraphFormat.SpaceAfter = 6;

            stl = adocument.Styles["Heading3"];
            stl.Font.Size = 10;
            stl.Font.Bold = true;
            stl.Font.Italic = true;
            stl.ParagraphFormat.SpaceBefore = 6;
            stl.ParagraphFormat.SpaceAfter = 3;

            stl = adocument.Styles["Header"];
            stl.ParagraphFormat.AddTabStop("16cm", TabAlignment.Right);

            stl = adocument.Styles["Footer"];
            stl.ParagraphFormat.AddTabStop("8cm", TabAlignment.Center);
            stl.ParagraphFormat.AddTabStop("16.5cm", TabAlignment.Right);
            stl.Font.Size = 8;

            stl = adocument.Styles.AddStyle("TextBox", "Normal");
            stl.ParagraphFormat.Alignment = ParagraphAlignment.Justify;
            stl.ParagraphFormat.Borders.Width = 2.5;
            stl.ParagraphFormat.Borders.Distance = "3pt";
            stl.ParagraphFormat.Shading.Color = Colors.SkyBlue;

            stl = adocument.Styles.AddStyle("Title", "Normal");
            stl.ParagraphFormat.Font.Color = Colors.Blue;
            stl.ParagraphFormat.Alignment = ParagraphAlignment.Center;
            stl.ParagraphFormat.SpaceAfter = "1cm";
            stl.Font.Size = 16;

            stl = adocument.Styles.AddStyle("Norm-bold", "Normal");
            stl.Font.Bold = true;

            stl = adocument.Styles.AddStyle("Norm-c", "Normal");
            stl.ParagraphFormat.Alignment = ParagraphAlignment.Center;

            stl = adocument.Styles.AddStyle("Norm-sml", "Normal");
            stl.Font.Size = 10;

            // Norm-c-sml is based on Norm-sml, so it gets size 10 plus centring; Norm-sml must
            // therefore be added first.
            stl = adocument.Styles.AddStyle("Norm-c-sml", "Norm-sml");
            stl.ParagraphFormat.Alignment = ParagraphAlignment.Center;

            stl = adocument.Styles.AddStyle("tableheadingalt8", "Normal");
            stl.Font.Size = 8;
            stl.Font.Bold = true;

            stl = adocument.Styles.AddStyle("tablecellaltc8", "Normal");
            stl.Font.Size = 8;
            stl.ParagraphFormat.Alignment = ParagraphAlignment.Center;
        }

        // Serves every family the reports name from the DejaVu faces (Debian's fonts-dejavu-core),
        // or from the Windows fonts folder where the machine has one.
        private sealed class FileFontResolver : IFontResolver
        {
            /// <summary>
            /// The DejaVu folder is searched before the system fonts folder. Where the machine has
            /// no fonts special folder, GetFolderPath gives an empty string, which GetFont skips.
            /// </summary>
            private static readonly string[] Folders =
            {
                "/usr/share/fonts/truetype/dejavu",
                Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
            };

            public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
            {
                // Any family without "Times" in its name, Tahoma included, maps to Sans. For
                // example, "Tahoma" italic gives "DejaVuSans-Oblique", and "Times New Roman" bold
                // gives "DejaVuSerif-Bold".
                string serif = familyName.IndexOf("Times", StringComparison.OrdinalIgnoreCase) >= 0 ? "Serif" : "Sans";
                string face = "DejaVu" + serif + (isBold ? "-Bold" : "") + (isItalic ? (serif == "Sans" ? "-Oblique" : "-Italic") : "");
                // For bold plus italic, the line above would give "DejaVuSerif-Bold-Italic", so
                // the name is rebuilt without the second hyphen, as "DejaVuSerif-BoldItalic" or
                // "DejaVuSans-BoldOblique".
                if (isBold && isItalic) face = "DejaVu" + serif + "-Bold" + (serif == "Sans" ? "Oblique" : "Italic");
                return new FontResolverInfo(face);
            }

            public byte[] GetFont(string faceName)
            {
                foreach (string folder in Folders)
                {
                    if (string.IsNullOrEmpty(folder)) continue;
                    // Within one folder, a missing exact face falls back to DejaVuSans.ttf and
                    // then arial.ttf before the next folder is tried. A bold or italic request can
                    // therefore be served a regular face, for instance arial.ttf from the Windows
                    // fonts folder.
                    string file = Path.Combine(folder, faceName + ".ttf");
                    if (File.Exists(file)) return File.ReadAllBytes(file);
                    file = Path.Combine(folder, "DejaVuSans.ttf");
                    if (File.Exists(file)) return File.ReadAllBytes(file);
                    file = Path.Combine(folder, "arial.ttf");
                    if (File.Exists(file)) return File.ReadAllBytes(file);
                }
                // This is reached only when no folder holds the face, DejaVuSans.ttf or arial.ttf.
                throw new FileNotFoundException("No font file for " + faceName);
            }
        }
    }
}
