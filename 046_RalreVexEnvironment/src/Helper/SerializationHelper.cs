using System;
using System.IO;
using System.Xml.Serialization;

namespace RalreVex.Environment.Helper
{
    /// <summary>
    /// Types used here must be public with a public parameterless constructor, as XmlSerializer
    /// requires. Files are written for the runtime type, so read them back with that same type.
    /// </summary>
    public class SerializationHelper
    {
        /// <summary>
        /// Serialize specified object. 
        /// </summary>
        /// <param name="o">Object to serialize</param>
        /// <param name="file">File name</param>
        /// <returns>True if operation successfull, false - otherwise</returns>
        public static bool Serialize(object o, String file)
        {
            // Create a new XmlSerializer instance based on the type of our object
            XmlSerializer xs = new XmlSerializer(o.GetType());
            
            // Create a new file to serialize our object to
            TextWriter writer = new StreamWriter(file);
            // Serialize our object to the file
            xs.Serialize(writer, o);
            // Release the file resources
            writer.Close();
            // Always true when reached; a failed write throws rather than returning false. An
            // existing file is overwritten.
            return true;
        }

        /// <summary>
        /// Deserialize saved object.
        /// </summary>
        /// <param name="type">Type of object</param>
        /// <param name="file">File name</param>
        /// <returns>Deserialized object or null</returns>
        public static Object Deserialize(Type type, String file)
        {
            // If the file doesn't exist exit the method
            if (!System.IO.File.Exists(file)) return null;
            object o;
            
            // Create a new XmlSerializer instance based on the type of our object
            XmlSerializer xs = new XmlSerializer(type);
            
            // Open the XML file to begin reading the object
            TextReader reader = new StreamReader(file);
            
            // Null comes back both for a missing file and for XML that does not fit the type.
            // Other read errors propagate.
            try
            {
                // Deserialize the file and store all the information in our object
                o = xs.Deserialize(reader);
                return o;
            }
            catch (InvalidOperationException)
            {
                // Exception is thrown by XmlSerializer.Deserialize when object is invalid
                return null;
            }
            finally
            {
                // Release the resources used for reading the serialized information
                reader.Close();
            }
        }
    }
}
