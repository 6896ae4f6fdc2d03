/*
 * Identifies an image format by a Guid alone. Eight static Guids and eight shared instances are
 * built from them, and each instance keeps its Guid in a property that only the constructor sets.
 */
using System;

namespace Infragistics.Imaging
{
    internal class ImageFormat
    {
        public static readonly Guid BmpGuid  = new Guid("B96B3CAB-0728-11D3-9D7B-0000F81EF32E");
        public static readonly Guid DibGuid  = new Guid("824CA8E2-A984-4668-8A14-077225372B1C");
        public static readonly Guid EmfGuid  = new Guid("B96B3CAC-0728-11D3-9D7B-0000F81EF32E");
        public static readonly Guid GifGuid  = new Guid("1FE88D21-FE3D-4F4A-ABD3-8DBAD86C510A");
        public static readonly Guid JpegGuid = new Guid("0C487171-1412-4D76-B20A-4AEA380FFAA7");
        public static readonly Guid PngGuid  = new Guid("7B369CF6-0507-4F15-ABE8-5768C70D1454");
        public static readonly Guid TiffGuid = new Guid("069B1E5E-A617-4498-AAEA-D71AF8933FD3");
        public static readonly Guid WmfGuid  = new Guid("B96B3CAD-0728-11D3-9D7B-0000F81EF32E");

        /// <summary>
        /// Static initializers run in textual order, so these instances must stay below the Guid
        /// fields. If moved above them, they would capture the fields' default value instead.
        /// </summary>
        public static readonly ImageFormat Bmp  = new ImageFormat(BmpGuid);
        public static readonly ImageFormat Dib  = new ImageFormat(DibGuid);
        public static readonly ImageFormat Emf  = new ImageFormat(EmfGuid);
        public static readonly ImageFormat Gif  = new ImageFormat(GifGuid);
        public static readonly ImageFormat Jpeg = new ImageFormat(JpegGuid);
        public static readonly ImageFormat Png  = new ImageFormat(PngGuid);
        public static readonly ImageFormat Tiff = new ImageFormat(TiffGuid);
        public static readonly ImageFormat Wmf  = new ImageFormat(WmfGuid);

        /// <summary>
        /// Protected, so only this class and its subclasses create instances. Equals is not
        /// overridden, so two instances with the same Guid compare unequal unless their Guid
        /// properties are compared.
        /// </summary>
        protected ImageFormat(Guid formatGuid)
        {
            this.Guid = formatGuid;
        }

        public Guid Guid { get; private set; }
    }
}
