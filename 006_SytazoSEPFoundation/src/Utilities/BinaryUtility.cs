/*
 * Converts between non-negative integers and strings of binary digits, for the type and range
 * codes in resource requests and items.
 */
using System.Text;

namespace Sytazo.SEP.Foundation.Utilities
{
    /// <summary>
    /// 进制转换工具
    /// </summary>
    public class BinaryUtility
    {
        /// <summary>
        /// 将10进制的整数转为二进制字符串
        /// </summary>
        /// <param name="value">10进制的整数</param>
        /// <returns></returns>
        public static string ConvertIntToBinaryString(int value)
        {
            if (value <= 0) return "0";
            var sb = new StringBuilder();
            while (value >= 1)
            {
                // Prepends each remainder, so 6 gives 0, then 1, then 1, building "110".
                sb.Insert(0, value % 2);
                value = value / 2;
            }
            return sb.ToString();
        }

        /// <summary>
        /// 将二进制字符串转为10进制的整数
        /// </summary>
        /// <param name="value">二进制字符串</param>
        /// <returns></returns>
        public static int ConvertBinaryStringToInt(string value)
        {
            var result = 0;
            var weight = 1;
            for (var i = value.Length - 1; i >= 0; i--)
            {
                // Scans from the last character with doubling weights; any character other than
                // '1' adds nothing, and an empty string gives 0.
                if (value[i] == '1') result += weight;
                weight *= 2;
            }
            return result;
        }
    }
}
