// Stands in for Windows GDI's font data under Mono, not the product's code: PDFsharp 1.50's GDI+ build reads a font's
// bytes through GDI (GetFontData), which Mono lacks, so the server's report PDFs (ReportEngine.Report.ReportPDF) fail.
// Under Mono this gives PDFsharp the machine's own TrueType files (DejaVu Sans where installed) for every family a
// report asks for; on Windows it does nothing. RenvaTra's App.config lists it among Entity Framework's <interceptors>,
// so it is made with the server's first database context, before any report is read.
using System;
using System.Data.Entity.Infrastructure.Interception;
using System.IO;
using PdfSharp.Fonts;

namespace PdfSharpOnMono
{
    public class MachineFonts : IFontResolver, IDbInterceptor
    {
        private static readonly string[] Files = Directory.Exists("/usr/share/fonts") ? Directory.GetFiles("/usr/share/fonts", "*.ttf", SearchOption.AllDirectories) : new string[0];

        public MachineFonts()
        {
            if (Type.GetType("Mono.Runtime") != null && GlobalFontSettings.FontResolver == null)
                GlobalFontSettings.FontResolver = this;
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic) => new FontResolverInfo(isBold ? "DejaVuSans-Bold.ttf" : "DejaVuSans.ttf");

        public byte[] GetFont(string faceName) =>
            File.ReadAllBytes(Array.Find(Files, f => Path.GetFileName(f) == faceName) ?? Array.Find(Files, f => true));
    }
}
