// Stand-in for BandObjectLib, the glue that Internet Explorer loads a toolbar band through. IE is
// not here: a band is a plain UserControl, and whoever hosts it hands it the browser it sits in.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace BandObjectLib
{
    [Flags]
    public enum BandObjectStyle
    {
        Horizontal = 1,
        ExplorerToolbar = 2
    }

    /// <summary>
    /// Names a band and tells how it is shown.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class BandObjectAttribute : Attribute
    {
        public BandObjectAttribute(string name, BandObjectStyle style)
        {
            Name = name;
            Style = style;
        }

        public string Name { get; private set; }
        public BandObjectStyle Style { get; private set; }
        public string HelpText { get; set; }
    }

    /// <summary>
    /// The browser a band sits in; Document is the page it shows.
    /// </summary>
    public class Browser
    {
        public object Document { get; set; }
    }

    public class BandObject : UserControl
    {
        public Browser Explorer { get; set; }
        public string Title { get; set; }
        public Size IntegralSize { get; set; }
    }
}
