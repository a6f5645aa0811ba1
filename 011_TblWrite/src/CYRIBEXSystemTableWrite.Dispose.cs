/*
 * Implements IDisposable for CYRIBEXSystemTableWrite with a Dispose that releases nothing.
 */
using System;

namespace TblWrite
{
    public partial class CYRIBEXSystemTableWrite : IDisposable
    {
        public void Dispose()
        {
        }
    }
}
