// Stands in for the host application's board drawing types: the elements a slide holds, the
// picture and media elements, the board modes and the Size extensions.
using System;
using System.IO;
using System.Windows;
using System.Windows.Media.Imaging;

namespace Sytazo.Paint
{
    public abstract class Element
    {
        public Rect Layout { get; private set; }

        public void SetLayout(Rect layout)
        {
            Layout = layout;
        }
    }

    public class Slide
    {
        public double Width { get; set; }

        public double Height { get; set; }
    }

    public enum Modes
    {
        Selector
    }
}

namespace Sytazo.Paint.Images
{
    public class Picture : Element
    {
        public Picture(string filePath)
        {
            var bitmap = new BitmapImage(new Uri(Path.GetFullPath(filePath)));
            BitmapWidth = bitmap.PixelWidth;
            BitmapHeight = bitmap.PixelHeight;
        }

        public int BitmapWidth { get; }

        public int BitmapHeight { get; }
    }
}

namespace Sytazo.Paint.Medias
{
    public class Media : Element
    {
        public Media(string filePath)
        {
            FilePath = filePath;
        }

        public string FilePath { get; }

        // Raised by the host's player when the file can't be played.
#pragma warning disable 67
        public event EventHandler Failed;
#pragma warning restore 67
    }
}

namespace Sytazo.Paint.Extensions
{
    public static class SizeExtensions
    {
        // Sets the width and keeps the aspect ratio.
        public static Size UniformSetWidth(this Size size, double width)
        {
            return new Size(width, size.Height * width / size.Width);
        }

        // Sets the height and keeps the aspect ratio.
        public static Size UniformSetHeight(this Size size, double height)
        {
            return new Size(size.Width * height / size.Height, height);
        }
    }
}
