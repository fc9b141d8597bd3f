/*
 * Holds hours, minutes, seconds and milliseconds parsed from comma-separated text, with
 * field-by-field equality, a hash built from the same fields, and ordering from hours down to
 * milliseconds. Equals and the typed CompareTo test the fields in the same order, so equal
 * instances compare as zero and hash alike.
 */
using System;

namespace BradeVel.Monitor.Interface
{
    public struct TimeStruct : IComparable
    {
        public TimeStruct(string str)
        {
            // Expects at least four numeric parts; for example "12,30,5,250" gives HR 12, MIN 30,
            // SEC 5 and MS 250, and any extra parts are ignored.
            string[] val = str.Split(new char[] { ',' });
            this.HR  = int.Parse(val[0]);
            this.MIN = int.Parse(val[1]);
            this.SEC = int.Parse(val[2]);
            this.MS  = int.Parse(val[3]);
        }

        public override string ToString()
        {
            return string.Format("HR:{0} MIN:{1} SEC:{2} MS:{3}",
                this.HR, this.MIN, this.SEC, this.MS);
        }

        public override bool Equals(object obj)
        {
            // If parameter is null return false.
            if (null == obj)
            {
                return false;
            }

            // If parameter cannot be cast to TimeStruct return false.
            if (false == obj is TimeStruct) 
            {
                return false;
            }

            // Return true if the fields match:
            TimeStruct that = (TimeStruct)obj;

            if (this.HR != that.HR)
            {
                return false;
            }
            if (this.MIN != that.MIN)
            {
                return false;
            }
            if (this.SEC != that.SEC)
            {
                return false;
            }
            if (this.MS != that.MS)
            {
                return false;
            }

            return true;
        }

        public override int GetHashCode()
        {
            // Each field supplies its low 8 bits to one byte, with HR in the highest; for example
            // HR 1, MIN 2, SEC 3 and MS 4 give 0x01020304.
            return ((this.HR & 0xff) << 24) | ((this.MIN & 0xff) << 16) | ((this.SEC & 0xff) << 8) | (this.MS & 0xff);
        }


        /// <summary>
        /// Returns the difference of the first field that differs; for example, when HR and MIN
        /// match, SEC 10 against SEC 7 gives 3.
        /// </summary>
        public int CompareTo(TimeStruct that)
        {
            if (this.HR != that.HR)
            {
                return (this.HR - that.HR);
            }
            if (this.MIN != that.MIN)
            {
                return (this.MIN - that.MIN);
            }
            if (this.SEC != that.SEC)
            {
                return (this.SEC - that.SEC);
            }
            if (this.MS != that.MS)
            {
                return (this.MS - that.MS);
            }

            return 0;
        }

        public int CompareTo(object obj)
        {
            if (null == obj)
            {
                return 1;
            }

            if (false == obj is TimeStruct)
            {
                throw new ArgumentException(string.Empty, "obj");
            }

            return this.CompareTo((TimeStruct)obj);
        }

        public int HR;
        public int MIN;
        public int SEC;
        public int MS;
    }
}
