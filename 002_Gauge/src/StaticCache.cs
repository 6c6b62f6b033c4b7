/*
 * Holds one shared Hashtable in a static field, null until assigned.
 */
using System.Collections;

internal class StaticCache
{
    internal static Hashtable Entries;
}
