/*
 * Parses an eleven-part comma-separated record into six integers and five flags, and formats them
 * back as labelled text.
 */
namespace BradeVel.Monitor.Interface
{
    public struct PIDStruct
    {
        public PIDStruct(string str)
        {
            string[] val = str.Split(new char[] { ',' });

            this.KP              = int.Parse(val[0]);
            this.TR              = int.Parse(val[1]);
            this.TD              = int.Parse(val[2]);
            this.PA              = int.Parse(val[3]);
            this.BA              = int.Parse(val[4]);
            this.ST              = int.Parse(val[5]);
            // Reserve is not read from the text and is always zeroed, so the flags are taken from
            // parts 6 to 10, directly after ST.
            this.Reserve         = 0;
            // Each flag is true only for text that reads ON after trimming and upper-casing. A
            // string with fewer than eleven parts throws IndexOutOfRangeException.
            this.Q               = val[6].Trim().ToUpper() == "ON";
            this.UO              = val[7].Trim().ToUpper() == "ON";
            this.TO              = val[8].Trim().ToUpper() == "ON";
            this.PF              = val[9].Trim().ToUpper() == "ON";
            this.IF              = val[10].Trim().ToUpper() == "ON";
        }

        public override string ToString()
        {
            // Prints flags as ON or OFF, the same form the parser accepts, and leaves Reserve out.
            return string.Format("KP:{0} TR:{1} TD:{2} PA:{3} BA:{4} ST:{5} Q:{6} UO:{7} TO:{8} PF:{9} IF:{10}",
                this.KP, this.TR, this.TD, this.PA, this.BA, this.ST,
                this.Q ? "ON" : "OFF",
                this.UO ? "ON" : "OFF",
                this.TO ? "ON" : "OFF",
                this.PF ? "ON" : "OFF",
                this.IF ? "ON" : "OFF");
        }

        public int KP;
        public int TR;
        public int TD;
        public int PA;
        public int BA;
        public int ST;
        public int Reserve;
        public bool Q;
        public bool UO;
        public bool TO;
        public bool PF;
        public bool IF;
    }
}
