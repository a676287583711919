/*
 * Stores one object per file with BinaryFormatter and reads it back: Save creates or overwrites
 * the file, and Load opens it read-only and deserializes through TypeBinder, which accepts only
 * the requested type's full name.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
namespace CYDEVIK
{
    internal static class BinaryFile
    {
        public static T Load<T>(string path)
        {
            T obj = default(T);
            using (var fs = new FileStream(path, FileMode.Open, FileAccess.Read))
            {
                // Only T itself is bound; a file naming any other type is refused.
                obj = (T)new BinaryFormatter { Binder = new TypeBinder(typeof(T)) }.Deserialize(fs);
                fs.Close();
            }
            return obj;
        }

        public static void Save<T>(string path, T obj)
        {
            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                new BinaryFormatter().Serialize(fs, obj);
                fs.Close();
            }
        }

        private sealed class TypeBinder : SerializationBinder
        {
            private readonly Type type;

            public TypeBinder(Type type) { this.type = type; }

            public override Type BindToType(string assemblyName, string typeName)
            {
                // The assembly name is ignored and only the full type name is compared, so a
                // string record must name exactly System.String; any mismatch throws with the
                // rejected name as its message.
                if (typeName == type.FullName) return type;
                throw new SerializationException(typeName);
            }
        }
    }
}
