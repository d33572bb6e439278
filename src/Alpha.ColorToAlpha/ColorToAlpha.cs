/*
 * Removes a key color from an image by turning each pixel's distance from that color into
 * transparency. The constructor seeds the "Color" parameter, and ApplyFilter resolves it through
 * the host and then walks the source pixel by pixel. For each pixel it sets alpha to the largest
 * channel distance from the key, un-blends the key out of the color channels and writes the result
 * to dest. Progress and cancellation are checked every sixteen rows.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using Zentavia.NPS.ExtensionModel;

namespace Alpha.ColorToAlpha;

public class ColorToAlpha : INPSFilter, INPSHostedExtension
{
    public Dictionary<string, string> Parameters { get; set; }

    public string DisplayName { get; set; }

    public string InternalName { get; set; }

    public IProgressNotifier ProgressNotifier { get; set; }

    public bool CancelFilter { get; set; }

    public INPSExtensionHost ExtensionHost { get; set; }

    public void SetDefaultParams()
    {
        if (ExtensionHost != null)
        {
            Parameters["Color"] = ExtensionHost.ColorToString(ExtensionHost.PaintBackgroundColor);
        }
        else
        {
            Parameters["Color"] = "White";
        }
    }

    public bool ApplyFilter(byte[,,] source, byte[,,] dest, Size srcSize, Size fullSize, Rectangle clipRegion)
    {
        // ExtensionHost is dereferenced here without a null check, so it must be set before this
        // runs, unlike in SetDefaultParams.
        Color color = ExtensionHost.ResolveColor(Parameters["Color"]);
        double keyRed = (double)(int)color.R / 255.0;
        double keyGreen = (double)(int)color.G / 255.0;
        double keyBlue = (double)(int)color.B / 255.0;
        int blue = 0;
        int green = 0;
        int red = 0;
        int alpha = 0;
        double blueValue = 0.0;
        double greenValue = 0.0;
        double redValue = 0.0;
        double alphaValue = 0.0;
        checked
        {
            int lastRow = srcSize.Height - 1;
            for (int y = 0; y <= lastRow; y++)
            {
                int lastColumn = srcSize.Width - 1;
                for (int x = 0; x <= lastColumn; x++)
                {
                    // Arrays are indexed [x, y, channel] with channels ordered blue, green, red,
                    // alpha; the source alpha read below is overwritten straight away.
                    blue = source[x, y, 0];
                    green = source[x, y, 1];
                    red = source[x, y, 2];
                    alpha = source[x, y, 3];
                    // Example with a white key and pixel R200 G100 B50: the distances are 55, 155
                    // and 205, so alpha is 205.
                    alpha = Math.Max(Math.Abs(red - (int)color.R), Math.Max(Math.Abs(green - (int)color.G), Math.Abs(blue - (int)color.B)));
                    if (alpha > byte.MaxValue || alpha < 0)
                    {
                        Debugger.Break();
                    }

                    alphaValue = (double)alpha / 255.0;
                    blueValue = (double)blue / 255.0;
                    greenValue = (double)green / 255.0;
                    redValue = (double)red / 255.0;
                    // Alpha 0 means the pixel equals the key; skipping avoids dividing by zero and
                    // keeps the original color at full transparency.
                    if (alpha > 0)
                    {
                        // Inverts observed = a*c + (1-a)*key; for the example, red becomes
                        // (200-50)/205*255, about 186.6, rounded to 187.
                        redValue = (redValue - (1.0 - alphaValue) * keyRed) / alphaValue;
                        greenValue = (greenValue - (1.0 - alphaValue) * keyGreen) / alphaValue;
                        blueValue = (blueValue - (1.0 - alphaValue) * keyBlue) / alphaValue;
                        red = (int)Math.Round(redValue * 255.0);
                        green = (int)Math.Round(greenValue * 255.0);
                        blue = (int)Math.Round(blueValue * 255.0);
                    }

                    // Un-blending can leave 0–255, so each channel is clamped.
                    dest[x, y, 0] = (byte)((blue < 0) ? 0 : ((blue > byte.MaxValue) ? 255 : ((byte)blue)));
                    dest[x, y, 1] = (byte)((green < 0) ? 0 : ((green > byte.MaxValue) ? 255 : ((byte)green)));
                    dest[x, y, 2] = (byte)((red < 0) ? 0 : ((red > byte.MaxValue) ? 255 : ((byte)red)));
                    dest[x, y, 3] = (byte)((alpha < 0) ? 0 : ((alpha > byte.MaxValue) ? 255 : ((byte)alpha)));
                }

                if (y % 16 == 0)
                {
                    // A cancelled run returns false with dest only partly written.
                    ProgressNotifier.Progress = (int)Math.Round((double)y / (double)srcSize.Height * 100.0);
                    if (CancelFilter)
                    {
                        return false;
                    }
                }
            }
        }

        return true;
    }

    /// <summary>
    /// ExtensionHost is still null here, so the default color is "White"; Parameters must exist
    /// before SetDefaultParams writes to it.
    /// </summary>
    public ColorToAlpha()
    {
        CancelFilter = false;
        Parameters = new Dictionary<string, string>();
        SetDefaultParams();
    }
}
