/*
 * Draws the children of a bound ISmartDataset as WPF shapes on MainCanvas, and lets the user drag
 * border1 with the left mouse button. Assigning SmartDataset moves the Changed subscription to the
 * new dataset and builds the canvas. Each Changed event clears the canvas and rebuilds it from
 * scratch. PopulateMainCanvas walks the dataset tree depth-first: names starting with "Rectangle"
 * become filled rectangles, and names starting with "SmartValueUI" become SmartValueUI controls.
 * The three drag fields are shared by the mouse handlers: mouse-down sets them, move reads them
 * and up ends the drag.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Shapes;

namespace Minetec.Components
{
    public partial class SmartCanvas : UserControl
    {
        /// <summary>
        /// True only between a left-button press and its release on border1; MouseMove does nothing
        /// while it is false.
        /// </summary>
        private bool moving = false;
        private Minetec.SmartDataset.ISmartDataset _SmartDataset = null;
        /// <summary>
        /// Where inside border1 the drag started. MouseMove subtracts it so the border keeps that
        /// grab point under the cursor instead of jumping its corner to the mouse.
        /// </summary>
        private double offSetX;
        private double offSetY;

        public SmartCanvas()
        {
            InitializeComponent();
        }

        public Minetec.SmartDataset.ISmartDataset SmartDataset
        {
            get { return _SmartDataset; }
            set
            {
                // The canvas is cleared before anything else, so assigning null leaves it empty
                // and a new dataset never stacks shapes over old ones.
                this.MainCanvas.Children.Clear();
                // Unsubscribing the old dataset keeps its later changes from rebuilding this
                // canvas.
                if (_SmartDataset != null) _SmartDataset.Changed -= SmartDataset_Changed;
                _SmartDataset = value;
                if (_SmartDataset != null)
                {
                    _SmartDataset.Changed += SmartDataset_Changed;
                    PopulateMainCanvas(this.MainCanvas, _SmartDataset);
                }
            }
        }

        public Slider mySlider
        {
            get { return this.MainSlider;}
        }
 
        private void SmartDataset_Changed(object sender, Minetec.SmartDataset.SmartChangedEventArgs e)
        {
            this.MainCanvas.Children.Clear();
            PopulateMainCanvas(this.MainCanvas, _SmartDataset);
        }

        private int HexToInt(string hexValue)
        {
            return Int32.Parse(hexValue, System.Globalization.NumberStyles.AllowHexSpecifier);
        }

        private string IntToHex(int intValue)
        {
            return intValue.ToString("X2");
        }

        private byte HexToByte(string hexValue)
        {
            return Byte.Parse(hexValue, System.Globalization.NumberStyles.AllowHexSpecifier);
        }
        
        private string ByteToHex(byte value)
        {
            return value.ToString("X2");
        }

        /// <summary>
        /// Only the nine-character "#AARRGGBB" form is parsed; for example "#FF102030" gives A=255,
        /// R=16, G=32, B=48. Any other length, or a missing "#", yields opaque white. Bad hex
        /// digits in the right form make Byte.Parse throw.
        /// </summary>
        private Color HexToColor(string hexString)
        {
            Color col;
            byte a = 255;
            byte r = 0;
            byte g = 0;
            byte b = 0;
            
            if (hexString.StartsWith("#") && hexString.Length == 9)
            {
                a = this.HexToByte(hexString.Substring(1, 2));
                r = this.HexToByte(hexString.Substring(3, 2));
                g = this.HexToByte(hexString.Substring(5, 2));
                b = this.HexToByte(hexString.Substring(7, 2));
                col = Color.FromArgb(a, r, g, b);
            }
            else
            {
                col = Color.FromArgb(255, 255, 255, 255);
            }
            return col;
        }

        /// <summary>
        /// Inverse of HexToColor: "X2" pads each channel to two uppercase digits, so the result
        /// always has nine characters.
        /// </summary>
        private string ColorToHex(Color actColor)
        {
            return "#" + this.ByteToHex(actColor.A) +
                this.ByteToHex(actColor.R) +
                this.ByteToHex(actColor.G) +
                this.ByteToHex(actColor.B);
        }

        private void PopulateMainCanvas(Canvas canvas, Minetec.SmartDataset.ISmartDataset smartDataset)
        {
            foreach (Minetec.SmartDataset.ISmartDataset ds in smartDataset.Childs)
            {
                // Matching is by name prefix, so "Rectangle1" and "RectangleTop" both become
                // rectangles.
                if (ds.Name.StartsWith("Rectangle"))
                {
                    // Any exception while reading a value or parsing the fill skips only this
                    // rectangle; later children are still drawn.
                    try
                    {
                        Rectangle rect = new Rectangle();
                        rect.Name = ds.Name;
                        Canvas.SetTop(rect, ds["Top"].ToDouble);
                        Canvas.SetLeft(rect, ds["Left"].ToDouble);
                        rect.Width = ds["Width"].ToDouble;
                        rect.Height = ds["Height"].ToDouble;
                        rect.Fill = new SolidColorBrush(this.HexToColor(ds["Fill"].ToString));
                        canvas.Children.Add(rect);
                    }
                    catch
                    {
                    }
                }
                else if (ds.Name.StartsWith("SmartValueUI"))
                {
                    SmartValueUI svUI = new SmartValueUI();
                    svUI.VerticalAlignment = System.Windows.VerticalAlignment.Top;
                    svUI.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
                    svUI.Height = ds["Height"].ToDouble;
                    svUI.X1 = ds["X1"].ToDouble;
                    svUI.Y1 = ds["Y1"].ToDouble;
                    svUI.X2 = ds["X2"].ToDouble;
                    svUI.Y2 = ds["Y2"].ToDouble;
                    canvas.Children.Add(svUI);
                }

                // Recursion runs for every child, matched or not, so shapes from all nesting
                // levels land flat on the same canvas.
                this.PopulateMainCanvas(canvas, ds);
            }
        }
        private void border1_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            moving = true;
            Point relPos = e.GetPosition(border1);
            offSetX = relPos.X;
            offSetY = relPos.Y;
        }

        private void border1_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            moving = false;
        }

        private void border1_MouseMove(object sender, MouseEventArgs e)
        {
            if (moving)
            {
                // The cast requires border1's parent to be a Canvas, which is also the only place
                // where the Left and Top attached properties position it.
                Canvas can = (Canvas)border1.Parent;
                Point mPos = e.GetPosition(can);
                // For example, grabbing at (10,5) inside the border with the cursor at (110,55) on
                // the canvas gives Left 100 and Top 50.
                double x = mPos.X - offSetX;
                double y = mPos.Y - offSetY;
                border1.SetValue(Canvas.LeftProperty, x);
                border1.SetValue(Canvas.TopProperty, y);
            }
        }
    }
}
