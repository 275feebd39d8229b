/*
 * Holds a licence as a MAC value paired with a String value.
 */
using System;

namespace RenvaTra
{
    public class Licence
    {
        public string MAC { get; set; }
        public string String { get; set; }
    }
}
