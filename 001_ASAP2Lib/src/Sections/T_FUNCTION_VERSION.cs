/*
 * Wraps a section whose only positional parameter, the version identifier, is parsed by
 * ProcessParams and read back through P_VersionIdentifier.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_FUNCTION_VERSION : SectionBase
    {
        public enum Fields{ F_VersionIdentifier }
        public string P_VersionIdentifier { get { return Params[(int)Fields.F_VersionIdentifier]; } }

        public T_FUNCTION_VERSION(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }
    }
}
