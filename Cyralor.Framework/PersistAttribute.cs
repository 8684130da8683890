/*
 * Marks the instance fields that Persister copies to and from session state.
 */
using System;

namespace Cyralor.Framework
{
    [AttributeUsage(AttributeTargets.Field)]
    public class PersistAttribute : Attribute
    {}
}
