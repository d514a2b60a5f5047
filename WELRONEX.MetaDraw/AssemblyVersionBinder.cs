/*
 * Resolves serialized types by their type name alone through Type.GetType, ignoring the assembly
 * name recorded in the stream.
 */
using System;
using System.Runtime.Serialization.Formatters;
using System.Runtime.Serialization;
namespace WELRONEX.MetaDraw
{
    internal class AssemblyVersionBinder : SerializationBinder
    {
        public override Type BindToType(string assemblyName, string typeName)
        {
            return Type.GetType(typeName);
        }
    }
}
