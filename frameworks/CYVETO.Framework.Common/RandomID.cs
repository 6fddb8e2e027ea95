/*
 * Hands out non-negative random integers from one generator, created on first use and shared by
 * all callers.
 */
using System;

namespace CYVETO.Framework.Common
{
    public class RandomID
    {
        private static Random _rand;
        private static readonly object _lock = new object();

        public static Int32 GetRandomID()
        {
            lock (_lock)
            {
                if (_rand == null)
                {
                    _rand = new Random();
                }

                return _rand.Next();
            }
        }    	
    }
}
