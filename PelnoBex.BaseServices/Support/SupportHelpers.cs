/*
 * Declares an internal class whose only member is an empty public constructor.
 */
using System.Resources;

using System.Runtime.Serialization.Formatters.Soap;

namespace Support
{
    internal class SupportHelpers
    {
        public SupportHelpers()
        {

        }
    }

}
