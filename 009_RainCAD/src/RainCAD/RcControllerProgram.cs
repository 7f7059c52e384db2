/*
 * Holds one controller program's key, id, start-time count, minimum, maximum, increment and
 * looping values, with no logic.
 */
using System;

namespace RainCAD
{
    public class RcControllerProgram
    {
        public string Key = "";
        public string ProgramId = "";
        public Int32 StartTimes = 0;
        public Int32 Minimum = 0;
        public Int32 Maximum = 0;
        public Int32 Increment = 0;
        public Int32 Looping = 0;
    }
}
