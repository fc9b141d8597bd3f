/*
 * Parses a six-part comma-separated record into three integers and three flags, and formats them
 * back as labelled text.
 */
namespace BradeVel.Monitor.Interface
{
    public struct TimerStruct
    {
        public TimerStruct(string str)
        {
            string[] val = str.Split(new char[] { ',' });

            this.PT = int.Parse(val[0]);
            this.ET = int.Parse(val[1]);
            // ET2 is not taken from the text and starts at zero, so TB reads part 2. ToString also
            // leaves ET2 out.
            this.ET2 = 0;
            this.TB = int.Parse(val[2]);
            this.Q = val[3].Trim().ToUpper() == "ON";
            this.TI = val[4].Trim().ToUpper() == "ON";
            this.R =  val[5].Trim().ToUpper() == "ON";
        }

        public override string ToString()
        {
            return string.Format("PT:{0} ET:{1} TB:{2} Q:{3} TI:{4} R:{5}",
                this.PT, this.ET, this.TB, this.Q, this.TI, this.R);
        }

        public int PT;
        public int ET;
        public int ET2;
        public int TB;
        public bool Q;
        public bool TI;
        public bool R;
    }
}
