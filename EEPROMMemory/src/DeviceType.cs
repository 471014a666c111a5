/*
 * Enumerates two device kinds; DSO is 0 and BERT is 1 by declaration order.
 */
namespace EEPROM_Memory
{
    public enum DeviceType
    {
        DSO,
        BERT,
    };
}
