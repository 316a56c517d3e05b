/*
 * Supplies a random extra delay added to each pause between discovery broadcasts.
 */
using System;

namespace Alvedor.Communication
{
    internal interface IRandomRetryDelay
    {
        #region methods

        TimeSpan GetRetryDelay();

        #endregion
    }
}
