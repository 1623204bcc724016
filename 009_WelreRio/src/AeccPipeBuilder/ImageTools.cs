/*
 * Scales a picture file to fit within 200 by 200 pixels, keeping its aspect ratio, and saves the
 * result as PNG. Resize loads the source, has resizeImage redraw it with bicubic interpolation,
 * then saves and disposes the output; when the source file does not exist nothing happens.
 */
using Autodesk.AutoCAD.ApplicationServices;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.IO;

namespace AeccPipeBuilder
{
	public class ImageTools
	{
		public void Resize(WelreRio.PartInformation partInfo, string sSrcFile, string sDestFile)
		{
			if (System.IO.File.Exists(sSrcFile))
			{
				// The source image is disposed once resized, so the file is not kept locked.
				Image imgToResize = Image.FromFile(sSrcFile);
				Size size = new Size(200, 200);
				Image imgResized = resizeImage(imgToResize, size);
				imgToResize.Dispose();

				imgResized.Save(sDestFile, ImageFormat.Png);
				imgResized.Dispose();
			}
		}

		private static Image resizeImage(Image imgToResize, Size size)
		{
			Bitmap b = null;
			try
			{
				int sourceWidth = imgToResize.Width;
				int sourceHeight = imgToResize.Height;

				float nPercent = 0;
				float nPercentW = 0;
				float nPercentH = 0;

				// The smaller of the two axis ratios is used, so the whole image fits the box: 800
				// by 400 gives 0.25 and 0.5, so the output is 200 by 100, and 100 by 50 gives 2
				// and 4, so it is enlarged to 200 by 100.
				nPercentW = ((float)size.Width / (float)sourceWidth);
				nPercentH = ((float)size.Height / (float)sourceHeight);

				if (nPercentH < nPercentW)
				{
					nPercent = nPercentH;
				}
				else
				{
					nPercent = nPercentW;
				}

				int destWidth = (int)(sourceWidth * nPercent);
				int destHeight = (int)(sourceHeight * nPercent);

				b = new Bitmap(destWidth, destHeight);

				Graphics g = Graphics.FromImage((Image)b);
				g.InterpolationMode = InterpolationMode.HighQualityBicubic;
				g.DrawImage(imgToResize, 0, 0, destWidth, destHeight);
				g.Dispose();
			}
			catch (System.Exception oError)
			{
                // Errors go to the active document's command line instead of being thrown, and the
                // bitmap returned may then be null.
                Document oDocument = Application.DocumentManager.MdiActiveDocument;
				oDocument.Editor.WriteMessage("\nError during resizing image: " + oError.Message);
			}

			return b;
		}
	}
}
