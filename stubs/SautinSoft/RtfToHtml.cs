// Stand-in for SautinSoft's RtfToHtml (a commercial converter that cannot be had): the members the lyrics
// preview (001 modRtf) calls, handing the conversion of an RTF document to HTML to RtfPipe (NuGet).
using System.IO;
using System.Text;

namespace SautinSoft
{
    public class RtfToHtml
    {
        public class HtmlFlowingSaveOptions
        {
            /// <summary>Pictures go into the HTML as data URIs.</summary>
            public bool EmbedImages { get; set; }
        }

        /// <summary>The product's licence key for its trial watermark; the stand-in has none to check.</summary>
        public static void SetLicense(string key)
        {
        }

        /// <summary>Reads an RTF document and writes it as HTML (UTF-8).</summary>
        public void Convert(Stream input, Stream output, HtmlFlowingSaveOptions options)
        {
            string html = RtfPipe.Rtf.ToHtml(new RtfPipe.RtfSource(new StreamReader(input, Encoding.Default)));
            byte[] bytes = Encoding.UTF8.GetBytes(html);
            output.Write(bytes, 0, bytes.Length);
        }
    }
}
