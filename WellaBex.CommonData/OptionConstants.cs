/*
 * Holds one fixed Guid, Multicoords, as a shared constant.
 */
using System;

namespace WellaBex.CommonData
{
    public static class OptionConstants
    {
        public static readonly Guid Multicoords = new Guid("A54934A2-67B3-4592-9AE0-203768612856");
    }
}
