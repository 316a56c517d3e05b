/*
 * Produces a random delay of 1 to 99 whole milliseconds per call, drawn from one Random instance
 * created with the object.
 */
using System;

namespace Alvedor.Communication
{
    internal class RandomRetryDelay : IRandomRetryDelay
    {
        #region variables

        private readonly Random _random;

        #endregion

        #region constructor

        public RandomRetryDelay()
        {
            this._random = new Random();
        }

        #endregion

        public TimeSpan GetRetryDelay()
        {
            // The upper bound of 100 is exclusive.
            return TimeSpan.FromMilliseconds(this._random.Next(1, 100));
        }
    }
}
