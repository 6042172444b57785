/*
 * Pairs a burst's text with the number of captured bursts that matched it.
 */
using System;

namespace IxdeNex
{
    public class IRPattern
    {
        public String IR_STR;
        public int Cnt;
    }

}
