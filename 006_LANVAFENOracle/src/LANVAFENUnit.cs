using System;
using System.Web.UI.WebControls;

namespace LANVAFENOracle
{
    /// <summary>
    /// Wraps a System.Web Unit and converts it to a single point-based length, resolving
    /// percentages against an assumed 800x600 screen.
    /// </summary>
    public class LANVAFENUnit
    {
        public const int defaultScreenWidth = 800;
        public const int defaultScreenHeight = 600;

        private Unit _base;

        /// <summary>
        /// A null value yields an empty Unit, whose type converts to 0 in getDim; anything else
        /// goes through its string form, so "50%" and 50 both parse.
        /// </summary>
        public LANVAFENUnit(object val)
        {
            if (val == null)
                _base = new Unit();
            else
                _base = new Unit(val.ToString());
        }

        public LANVAFENUnit(string val)
        {
            _base = new Unit(val);
        }

        public LANVAFENUnit()
        {
            _base = new Unit();
        }

        public Unit Unit
        {
            get { return _base; }
        }

        public double GetWidth()
        {
            return getDim(defaultScreenWidth);
        }

        public double GetHeight()
        {
            return getDim(defaultScreenHeight);
        }

        /// <summary>
        /// Returns the length in points (72 per inch) so pixels and points are treated as equal;
        /// for example "2cm" gives 2 * 28.35 = 56.7 and "50%" of an 800 width gives 400.
        /// </summary>
        private double getDim(int baseDim)
        {
            switch (_base.Type) {
                case UnitType.Pixel:		// The height measurement is in pixels. 
                    return _base.Value;
                case UnitType.Percentage:	//The height measurement is a percentage. 
                    return ((double)baseDim/100) * _base.Value;
                case UnitType.Inch:			// The height measurement is in inches. 
                    return _base.Value * 72;
                case UnitType.Point:		// The height measurement is in points. 
                    return _base.Value;
                case UnitType.Cm:			// The height measurement is in centimeters. 
                    return _base.Value * 28.346456692913385;
                case UnitType.Mm:			// The height measurement is in millimeters. 
                    return _base.Value * 2.8346456692913384;
                case UnitType.Pica:			// The height measurement is in picas. 	
                    return _base.Value * 12;
                // Unit types without a conversion here, such as em or ex, report 0, which callers
                // read as "no explicit size".
                default:
                    return 0;
            }
        }
    }
}
