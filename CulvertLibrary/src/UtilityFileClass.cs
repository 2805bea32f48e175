using System;
using System.Text;
using System.Runtime.InteropServices;

namespace CulvertLibrary
{
    /// <summary>
    /// Reads and writes one INI file through the Win32 profile functions, resolving every call
    /// against Filespec.
    /// </summary>
    public class UtilityFileClass
    {
        // To use INI handling APIs the namespace System.Runtime.InteropServices
        // should be included in the file

        // This is a .NET wrapper to a DLL utility API
        // The signature of LD, in Win32 base API is like
        // DWORD GetPrivateProfileInt(
        //   LPCTSTR lpAppName,
        //   LPCTSTR lpKeyName,
        //   INT nDefault,
        //   LPCTSTR lpFileName
        // ); 
        // See http://msdn.microsoft.com/library/default.asp?url=/library/en-us/fileio/base/getprivateprofileint.asp
      
        [DllImport("kernel32.dll", EntryPoint = "GetPrivateProfileStringA")]
        private static extern int GetPrivateProfileString(string section, 
                        string key, string defaultValue, StringBuilder value,
                        int size, string fileName);

        /// <summary>
        /// The ANSI entry points are bound explicitly, so strings are marshalled as ANSI and
        /// characters outside the code page are not kept.
        /// </summary>
        [DllImport("kernel32.dll", EntryPoint = "GetPrivateProfileIntA")]
        private static extern int GetPrivateProfileInt(string section,
                        string key, int defaultValue, string fileName);

        [DllImport("kernel32.dll", EntryPoint = "WritePrivateProfileStringA")]
        private static extern int WritePrivateProfileString(string section,
                        string key, string text, string fileName);
        
        # region Members

        # region Constructors
        /// <summary>
        /// Constructor of the class
        /// </summary>
        /// <param name="filespec"></param>
        public UtilityFileClass(String filespec)
        {
            this.Filespec = filespec;
        }

        # endregion

        /// <summary>
        /// Gets the file-spec.
        /// </summary>
        /// <value>The filespec.</value>
        public string Filespec
        {
            get;
            set;
        }        

        # endregion

        #region Member Methods

        /// <summary>
        /// Gets the string corresponding to the <paramref name="section"/> and  
        /// <paramref name="key"/> from the file.
        /// </summary>
        /// <param name="section"></param>
        /// <param name="key"></param>
        /// <param name="defaultValue"></param>
        /// <returns></returns>
        public string GetString(string section, string key, string defaultValue)
        {
            // The buffer holds 255 characters and that same size is passed to the API, so longer
            // values come back truncated.
            StringBuilder buffer = new StringBuilder(255);
            // As the declaration in the extern method used StringBuilder,
            // we must do the same here
            GetPrivateProfileString(section, key, defaultValue, buffer, 255,
                                    this.Filespec);
            return buffer.ToString();
        }

        /// <summary>
        /// Gets the integer corresponding to the particular 
        /// <paramref name="section"/> and <paramref name="key"/> from the file.</summary>
        /// <param name="section"></param>
        /// <param name="key"></param>
        /// <param name="defaultValue"></param>
        /// <returns></returns>
        public int GetInt(string section, string key, int defaultValue)
        {
            return GetPrivateProfileInt(section, key, defaultValue,
                                        this.Filespec);
        }

        /// <summary>
        /// Gets the boolean corresponding to the particular 
        /// <paramref name="section"/> and <paramref name="key"/> from the file.</summary>
        /// <param name="section"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public bool GetBool(string section, string key)
        {
            // A missing key reads as 0, so an absent setting gives false; any non-zero integer
            // gives true.
            return GetPrivateProfileInt(section, key, 0, this.Filespec) != 0;
        }

        /// <summary>
        /// The default is passed as its string form, so a missing key parses back to the default,
        /// but a present non-numeric or empty value returns 0.0, not the default.
        /// </summary>
        public double GetDouble(string section, string key, double defaultValue)
        {
            string data = this.GetString(section, key, defaultValue.ToString());
            if (data != "" && Utils.IsNumeric(data))
            {
                // Parses with the current culture, so the file's decimal separator must match the
                // machine's culture.
                return double.Parse(data);
            }
            else
            {
                return 0.0;
            }
        }

        #endregion
    }
}
