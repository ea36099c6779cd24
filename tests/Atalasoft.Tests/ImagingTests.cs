using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Atalasoft.Imaging;
using Atalasoft.Imaging.Codec.IppJpeg;
using Atalasoft.Imaging.ImageProcessing;
using Atalasoft.Imaging.ImageProcessing.Transforms;
using Xunit;

namespace Atalasoft.Tests
{
    public class ImagingTests
    {
        static string Made(ImageFormat format, string ext)
        {
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ext);
            using (var b = new Bitmap(64, 48))
            {
                using (var g = Graphics.FromImage(b)) g.Clear(Color.Red);
                b.Save(path, format);
            }
            return path;
        }

        [Fact]
        public void JpegAndTiffLoadWithTheirSize()
        {
            foreach (var path in new[] { Made(ImageFormat.Jpeg, ".jpg"), Made(ImageFormat.Tiff, ".tif") })
                using (var img = new AtalaImage(path))
                {
                    Assert.Equal(new Size(64, 48), img.Size);
                    Assert.True(img.GetPixelColor(10, 10).R > 200);
                }
        }

        [Fact]
        public void ResampleAndRotateGiveTheExpectedSize()
        {
            var ws = new Workspace { Image = new AtalaImage(64, 48, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr) };
            ws.ApplyCommand(new ResampleCommand(new Size(32, 24), ResampleMethod.BiCubic));
            Assert.Equal(new Size(32, 24), ws.Image.Size);
            ws.ApplyCommand(new RotateCommand(90));
            Assert.Equal(new Size(24, 32), ws.Image.Size);
            ws.ApplyCommand(new ResampleCommand(16));
            Assert.Equal(new Size(12, 16), ws.Image.Size);
        }

        [Fact]
        public void IppJpegEncoderWritesAJpegThatLoadsBack()
        {
            var ms = new MemoryStream();
            using (var img = new AtalaImage(40, 30, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr, Color.Blue))
                img.Save(ms, new IppJpegEncoder { Quality = 90 }, null);
            ms.Position = 0;
            Assert.True(new IppJpegDecoder().IsValidFormat(ms));
            ms.Position = 0;
            using (var back = new AtalaImage(ms, 0, new IppJpegDecoder(), null))
            {
                Assert.Equal(new Size(40, 30), back.Size);
                Assert.True(back.GetPixelColor(20, 15).B > 200);
            }
        }
    }
}
