/*
 * Turns a captured Daikin IR function into a comma-separated field string, and turns a
 * two-hex-digit timer code into a time of day. GetProtocolFields picks a layout from the header
 * length: 112 characters or 56. Each header element is four characters, a two-hex-digit level
 * followed by a two-hex-digit count, so an offset of n * 4 + 2 reads the count of element n. Any
 * other header length gives an empty string.
 */
using System;
using System.Linq;

namespace IxdeNex
{
    partial class Decipher_Daikin
    {
        enum DAIKIN_MODE
        {
            POWER_ON = 0x01,
            POWER_SAVE = 0x02,
            HEAT = 0x03,
            COOL = 0x04,
            DRY = 0x06,
            FAN = 0x07,
            AUTO = 0x08,
            ON_TIMER_LOW = 0xA1, 
            ON_TIMER_HIGH = 0xA9,
            OFF_TIMER_LOW = 0xC1,
            OFF_TIMER_HIGH = 0xC9
        }

        enum DAIKIN_SWING
        {
            NO_SWING =  0x0F,
            SWINGING = 0xF
        }

        enum DAIKIN_FAN_SPEED
        {
            FAN_1 = 0x03,
            FAN_2 = 0x05,
            FAN_3 = 0x06,
            FAN_4 = 0x07,
            FAN_AUTO = 0x0B
        }

        enum DAIKIN_TIMER
        {
            ONE_HOUR = 1,
            TWO_HOUR = 2,
            THREE_HOUR = 3,
            FOUR_HOUR = 4,
            FIVE_HOUR = 5,
            SIX_HOUR = 6,
            SEVEN_HOUR = 7,
            EIGHT_HOUR = 8,
            NINE_HOUR = 9,
            TEN_HOUR = 10,
            ELEVEN_HOUR = 11,
            TWELVE_HOUR = 12
        }
        
    
        public static String GetProtocolFields(IRFunction IRFunc)
        {
            string HeaderStr = IRFunc.IRData.Header;
            string RepeaterStr = IRFunc.IRData.Repeater;
            int i;

            //Following Daikin protocol design vary from mode
            if(HeaderStr.Length == 112)
            {
                decimal TempSetting;
                int Mode;
                int Fan_Speed;
                string sTimer;

                //spilt temperature setting 11-18 and 27-34
                
                TempSetting = Convert.ToInt32(HeaderStr.Substring(11 * 4 + 2, 2), 16) + Convert.ToInt32(HeaderStr.Substring(27 * 4 + 2, 2), 16);
                
                //restore 
                TempSetting = (TempSetting - 34) / 2;

                // Mode is the count of element 58, read as hex. A value of zero takes the timer
                // branch below instead of the field layout.
                Mode = Convert.ToInt32(HeaderStr.Substring(58 * 4 + 2, 2), 16);
               
                //however for OFF MODE, should treated as REPEATER
                if(Mode != 0)
                {                    
                    //For temperature setting byte only low byte must be used.

                    Fan_Speed = Convert.ToInt32(HeaderStr.Substring(98 * 4 + 2, 2), 16);
                    
                    // A fan count equal to DAIKIN_SWING.NO_SWING (0x0F) is reported as FAN_AUTO
                    // (0x0B).
                    if(Fan_Speed == (int)DAIKIN_SWING.NO_SWING)
                    {
                        Fan_Speed = (int)DAIKIN_FAN_SPEED.FAN_AUTO;
                    }

                    // Mode and fan are written as unpadded hex and the temperature in decimal. For
                    // example, mode 3, setting 13 and fan 5 give "3,13,5,00,00".
                    return Mode.ToString("X") +","+ TempSetting.ToString() +","+ Fan_Speed.ToString("X")+",00,00";
                }
                else
                {
                    // The timer is the repeater's element 10 count, read as decimal digits. Values
                    // up to 12 become one hex digit, and a "0" is always appended, so "11" yields
                    // "B0" and "25" yields "250".
                    sTimer = RepeaterStr.Substring(10 * 4 + 2, 2);
                    if (Convert.ToInt32(sTimer, 10) <= 12)
                        sTimer = Convert.ToInt32(sTimer, 10).ToString("X");
                    sTimer += "0";

                    // The off-mode output places the raw two-character counts of header elements
                    // 11 and 97, and after the timer element 15, around a fixed "00" second field.
                    return HeaderStr.Substring(11 * 4 + 2, 2) + "," + "00" + "," + HeaderStr.Substring(97 * 4 + 2, 2) + "," + sTimer + "," + HeaderStr.Substring(15 * 4 + 2, 2);
                }

            }
            else if(HeaderStr.Length == 56)
            {
                // Finds the first of the 14 elements whose count is "DA"; the fields below are
                // read relative to that element i.
                for (i = 0; i < 14; i++)
                {
                    if (HeaderStr.Substring(i * 4 + 2, 2) == "DA")
                    {
                        break;
                    }
                }
                // The offsets i * 4 + 2 plus 6, 22, 30 and 14 equal (i + 2) * 4, (i + 6) * 4, (i +
                // 8) * 4 and (i + 4) * 4. They therefore read the level characters of elements i +
                // 2, i + 6, i + 8 and i + 4, in that order.
                return HeaderStr.Substring(i * 4 + 2 + 6, 2) + ","+ HeaderStr.Substring(i * 4 + 2 + 22, 2) + ","+HeaderStr.Substring(i * 4 + 2 + 30, 2) + ","+HeaderStr.Substring(i * 4 + 2 + 14, 2) + ",00";
            }

            return "";

        }

        /// <summary>
        /// Parses the code as hex, then takes the tens as the hour and uses the ones digit to
        /// choose the half hour. The date part is a fixed constant, so only the time carries
        /// meaning.
        /// </summary>
        public static DateTime TimeStringToHour  (string value)
        {
            int TempSetting, hour, minute;

            TempSetting = Int32.Parse(value, System.Globalization.NumberStyles.HexNumber);
            hour = (TempSetting / 10);
            minute = 0;

            // A ones digit of 5 or more gives 30 minutes. "7D" is 125, so hour 12 with remainder 5
            // gives 12:30, and "B0" is 176, giving 17:30. Codes of 0xF0 (240) and up produce hour
            // 24 or more, which the DateTime constructor rejects with ArgumentOutOfRangeException.
            if (((TempSetting - hour * 10) - 5) >= 0)
            {
                minute = 30;
            }

            DateTime datetime = new DateTime(2000, 1, 1, hour, minute, 0);

            return datetime;
        }

    }
}
