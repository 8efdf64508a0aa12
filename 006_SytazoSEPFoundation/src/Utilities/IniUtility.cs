/*
 * Reads and writes key values in INI-style files through the Windows profile string functions in
 * kernel32.
 */
using System.Runtime.InteropServices;
using System.Text;

namespace Sytazo.SEP.Foundation.Utilities
{
    public class IniUtility
    {
        /// <summary>
        /// Bound to the Win32 entry points by name, with section, key, value and file path all
        /// passed as strings.
        /// </summary>
        [DllImport("kernel32", EntryPoint = "WritePrivateProfileString")]
        private static extern long  WritePrivateProfileString(string section,string key,  string val,string filePath);

        [DllImport("kernel32", EntryPoint = "GetPrivateProfileString")]
        private static extern int GetPrivateProfileString(string section,string key,  string def,StringBuilder retVal,int size,string filePath);

        /// <summary>
        /// 将值写入配置节点
        /// </summary>
        /// <param name="section"></param>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <param name="path"></param>
        public static void Write(string section, string key, string value, string path)
        {
            WritePrivateProfileString(section, key, value, path);
        }

        /// <summary>
        /// 读取配置对应key的值
        /// </summary>
        /// <param name="section"></param>
        /// <param name="key"></param>
        /// <param name="path"></param>
        /// <returns></returns>
        public static string ReadValue(string section, string key, string path)
        {
            // The buffer holds 255 characters, so longer values come back cut short.
            StringBuilder temp = new StringBuilder(255);
            // A missing section or key yields the empty default, so ReadValue cannot tell an
            // absent key from an empty value.
            GetPrivateProfileString(section, key, "", temp, 255, path);
            return temp.ToString();
        }
    }
}
