using System;

namespace Jaltazo.Common.Serializers
{
    /// <summary>
    /// An object kept in a file of its own. SourceFile is where it was read from, or is to be
    /// written; it is not part of the stream.
    /// </summary>
    [Serializable]
    public abstract class SerializerBase
    {
        [NonSerialized]
        private string sourceFile;

        public string SourceFile
        {
            get { return sourceFile; }
            set { sourceFile = value; }
        }

        /// <summary>
        /// Writes the object back to SourceFile.
        /// </summary>
        public void Serialize()
        {
            new Serializer().SerializeObject(this);
        }
    }
}
