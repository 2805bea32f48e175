using System.IO;

namespace CulvertLibrary
{
    public static class Security
    {
        /// <summary>
        /// The maker's decoder of encoded specification files is not part of this project and is
        /// not rebuilt: this stand-in does not decode. It refuses, and the caller's error handling
        /// answers; plain-text specifications are read with decode False and never come here.
        /// </summary>
        public static void DecryptFile(string source, string destination)
        {
            throw new InvalidDataException("Encoded specification files can't be read by this build: " + source);
        }
    }
}
