/*
 * Assembly-only attribute, allowed once per assembly, that holds a file version string which must
 * not be null.
 */
using System;

namespace System.Reflection
{
    [AttributeUsage(AttributeTargets.Assembly, AllowMultiple = false)]
    class AssemblyFileVersionAttribute : Attribute
    {
        public AssemblyFileVersionAttribute(string version)
        {
            if (version == null)
                throw new ArgumentNullException("version");

            Version = version;
        }

        public string Version { get; private set; }
    }
}
