using System.IO;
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
                obj = (T)new BinaryFormatter().Deserialize(fs);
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
    }
}
