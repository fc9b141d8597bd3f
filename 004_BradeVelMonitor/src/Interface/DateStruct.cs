/*
 * Holds a year, month and day parsed from comma-separated text, and gives them field-by-field
 * equality, a hash built from the same fields, and ordering by year, then month, then day. Equals
 * and the typed CompareTo test the same three fields, so equal instances compare as zero and hash
 * alike.
 */
using System;

namespace BradeVel.Monitor.Interface
{
    public struct DateStruct : IComparable
    {
        public DateStruct(string str)
        {
            // Takes the first three parts as YR, MO and DAY and ignores extra parts. A non-numeric
            // part throws FormatException, and fewer than three parts throws
            // IndexOutOfRangeException.
            string[] val = str.Split(new char[] { ',' });
            this.YR  = int.Parse(val[0]);
           this.MO  = int.Parse(val[1]);
           this.DAY = int.Parse(val[2]);
        }

        public override string ToString()
        {
            return string.Format("YR:{0} MO:{1} DAY:{2}",this.YR, this.MO, this.DAY);
        }

        public override bool Equals(object obj)
        {
            // If parameter is null return false.
            if (null == obj)
            {
                return false;
            }

            // If parameter cannot be cast to DateStruct return false.
            if (false == obj is DateStruct) 
            {
                return false;
            }

            // Return true if the fields match:
            DateStruct that = (DateStruct)obj;

            if (this.YR != that.YR)
            {
                return false;
            }
            if (this.MO != that.MO)
            {
                return false;
            }
            if (this.DAY != that.DAY)
            {
                return false;
            }

            return true;
        }

        public override int GetHashCode()
        {
            // Packs the low 16 bits of YR above the low 8 bits each of MO and DAY, so values equal
            // under Equals always produce the same hash.
            return ((this.YR & 0xffff) << 16) | ((this.MO & 0xff) << 8) | (this.DAY & 0xff);
        }

        /// <summary>
        /// Returns the difference of the first field that differs; for example MO 3 against MO 7
        /// gives -4, and DAY is never checked.
        /// </summary>
        public int CompareTo(DateStruct that)
        {
            if (this.YR != that.YR)
            {
                return (this.YR - that.YR);
            }
            if (this.MO != that.MO)
            {
                return (this.MO - that.MO);
            }
            if (this.DAY != that.DAY)
            {
                return (this.DAY - that.DAY);
            }

            return 0;
        }
        public int CompareTo(object obj)
        {
            if (null == obj)
            {
                // A null argument sorts before any instance.
                return 1;
            }

            if (false == obj is DateStruct)
            {
                throw new ArgumentException(string.Empty, "obj");
            }

            return this.CompareTo((DateStruct)obj);
        }

        public int YR;
        public int MO;
        public int DAY;
    }
}
