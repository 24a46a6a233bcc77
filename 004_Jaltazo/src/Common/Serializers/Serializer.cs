using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Jaltazo.Common.Serializers
{
    /// <summary>
    /// Binary save and load of SerializerBase objects to and from their SourceFile.
    /// </summary>
    public class Serializer
    {
        /// <summary>
        /// Replaces the content of obj.SourceFile with the serialized object.
        /// </summary>
        public void SerializeObject(SerializerBase obj)
        {
            using (Stream stream = File.Open(obj.SourceFile, FileMode.Create))
            {
                BinaryFormatter bf = new BinaryFormatter();
                bf.Serialize(stream, obj);
            }
        }

        /// <summary>
        /// Reads the object saved in file. A SerializerBase that comes back has file as its
        /// SourceFile, so that Serialize writes it to the same place.
        /// </summary>
        public object DeSerializeObject(string file)
        {
            object obj;
            using (Stream stream = File.Open(file, FileMode.Open, FileAccess.Read))
            {
                BinaryFormatter bf = new BinaryFormatter();
                obj = bf.Deserialize(stream);
            }
            if (obj is SerializerBase sb)
                sb.SourceFile = file;
            return obj;
        }
    }
}
