/*
 * Small string helpers: cut text before or after the first match of a substring, remove spaces,
 * and drop characters that are invalid in file names. The two cutting helpers catch exceptions
 * such as null input, show the message in a MessageBox and return "".
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace Fenravia.Common.NetUtils
{
    public static class TextUtils
    {
        /// <summary>
        /// 取得左邊字串（可索引不同位置的字元）
        /// </summary>
        /// <param name="stringToSearch"></param>
        /// <param name="symbolToFind"></param>
        /// <returns></returns>
        public static string LeftOfString(string stringToSearch, string symbolToFind)
        {
            try
            {
                string stringToReturn = "";
                int intOf = stringToSearch.IndexOf(symbolToFind);

                // A match at index 0 also yields "", just like no match. Example: ("key=value",
                // "=") gives "key".
                if (intOf > 0)
                {
                    stringToReturn = stringToSearch.Substring(0, intOf);
                }

                return stringToReturn;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return "";
            }
        }
        /// <summary>
        /// 取得右邊字串（可索引不同位置的字元）
        /// </summary>
        /// <param name="stringToSearch"></param>
        /// <param name="symbolToFind"></param>
        /// <returns></returns>
        public static string RightOfString(string stringToSearch, string symbolToFind)
        {
            try
            {
                string stringToReturn = "";
                int intOf = stringToSearch.IndexOf(symbolToFind);

                // Also returns "" when the first match ends the string. Example: ("a=b", "=")
                // gives "b".
                if (intOf != -1 && intOf != stringToSearch.Length - symbolToFind.Length)
                {
                    stringToReturn = stringToSearch.Substring(intOf + symbolToFind.Length);
                }

                return stringToReturn;
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message);
                return "";
            }
        }
        /// <summary>
        /// Strip away the spaces. ex: "asdf asdf" > "asdfasdf" (spaces removed)
        /// </summary>
        /// <param name="stringToStrip"></param>
        /// <returns></returns>
        public static string NoSpace(string stringToStrip)
        {
            return stringToStrip.Replace(" ", "");
        }

        public static string RemoveInvalidFileNameCharacters(string pathinput)
        {
            var updated_string = "";

            for (int i = 0; i < pathinput.Length; i++)
            {
                // Trimming a one-character string by the invalid set removes it when it is
                // invalid, so "a:b" gives "ab".
                updated_string += pathinput.Substring(i, 1).Trim(Path.GetInvalidFileNameChars());

            }
            return updated_string;
        }
    }
}
