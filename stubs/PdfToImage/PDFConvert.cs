// Stand-in for the outside PdfToImage library (PDF to image conversion), which is not
// available here. ProcessDirective only constructs PDFConvert, so only the constructor exists.
namespace PdfToImage
{
    /// <summary>
    /// PDF画像変換 (stand-in)
    /// </summary>
    public class PDFConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public PDFConvert()
        {
        }
    }
}
