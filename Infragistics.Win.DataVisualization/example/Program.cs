using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.DataVisualization;

namespace ChartExample
{
    // Uses the chart library as a caller would: a pie chart on a form, scaler parameters with
    // their rectangle conversions, and the data chart refused by its licence check.
    internal static class Program
    {
        private static void Main()
        {
            using (var form = new Form { ClientSize = new Size(400, 300) })
            using (var pie = new PieChart { Dock = DockStyle.Fill })
            {
                form.Controls.Add(pie);
                pie.Reset();
                Console.WriteLine("PieChart on the form: {0}x{1}", pie.Width, pie.Height);
            }

            var scaler = new ScalerParams(new RectangleF(0, 0, 1, 1), new RectangleF(0, 0, 400, 300), false);
            scaler.WindowRect = new RectangleF(0.25f, 0.25f, 0.5f, 0.5f);
            scaler.IsInverted = true;
            Console.WriteLine("ScalerParams window {0}, viewport {1}, inverted {2}", scaler.WindowRect, scaler.ViewportRect, scaler.IsInverted);

            try
            {
                using (var chart = new UltraDataChart())
                {
                    Console.WriteLine("UltraDataChart created with {0} series", chart.Series.Count);
                }
            }
            catch (LicenseException ex)
            {
                Console.WriteLine("UltraDataChart refused: {0}", ex.Message);
            }
        }
    }
}
