/*
 * Enumerations shared by the IR classes: DECIPHER_BRAND selects the decoder in
 * IRFunction.Get_ProtocolDecipher, and MAX_OFF_TIME sets the off-count threshold at which
 * IRAnalyzer splits bursts.
 */
namespace IxdeNex
{
    public enum ACTION_TYPE
    {
        DIRECT_CMD = 68,
        MACRO = 77
    }

    public enum DECIPHER_BRAND
    {
        DAIKIN = 0,
        ACSON = 1
    }

    public enum IRPORT_NO
    {
        PORT01 = 1,
        PORT02 = 2,
        PORTZZ = 3
    }

    internal enum MAX_OFF_TIME
    {
        VeryShort = 256,
        Short = 300,
        Normal = 500,
        Long = 1000
    }
}
