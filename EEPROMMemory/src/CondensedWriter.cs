/*
 * Defines a disposable type whose constructor and Dispose do nothing.
 */
using System;

namespace EEPROM_Memory
{
    public class CondensedWriter : IDisposable
    {
        public CondensedWriter()
        { }

        public void Dispose()
        { }
    }
}
