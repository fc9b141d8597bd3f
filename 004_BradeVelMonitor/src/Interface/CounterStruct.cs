/*
 * Parses a comma-separated text record into seven public fields by position and formats them back
 * as labelled text.
 */
namespace BradeVel.Monitor.Interface
{
    public struct CounterStruct
    {
        public CounterStruct(string str)
        {
            string[] val = str.Split(new char[] { ',' });

            this.PV = int.Parse(val[0]);
            this.CV = int.Parse(val[1]);
            // A flag is true only when its part, trimmed and upper-cased, reads ON; for example "
            // on " gives true, and anything else, such as OFF, gives false.
            this.Q = val[2].Trim().ToUpper() == "ON";
            this.QD = val[3].Trim().ToUpper() == "ON";
            this.QU = val[4].Trim().ToUpper() == "ON";
            this.UP = val[5].Trim().ToUpper() == "ON";
            this.R  = val[6].Trim().ToUpper() == "ON";
        }

        public override string ToString()
        {
            return string.Format("PV:{0} CV:{1} Q:{2} QD:{3} QU:{4} UP:{5} R:{6}",
                this.PV, this.CV, this.Q, this.QD, this.QU, this.UP, this.R);
        }

        public int PV;
        public int CV;
        public bool Q;
        public bool QD;
        public bool QU;
        public bool UP;
        public bool R;
    }
}
