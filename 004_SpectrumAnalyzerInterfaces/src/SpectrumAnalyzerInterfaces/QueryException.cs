/*
 * An Exception subclass that carries only a message text.
 */
using System;

namespace SpectrumAnalyzerInterfaces
{
    public class QueryException : Exception
    {
        public QueryException(string message)
            : base(message)
        {
        }
    }
}
