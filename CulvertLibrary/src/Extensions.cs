/*
 * Extension helpers for two jobs: walking PropertyGrid GridItem trees, by climbing to the root or
 * searching downward for a label, and picking apart command text into its first word, its lines
 * and its space-separated arguments. GetNoOfArgs and GetArg split the text in the same way, on
 * spaces with empty entries dropped, so the count from one is the highest index the other accepts.
 */
using System;
using System.Windows.Forms;
using System.Collections.Specialized;

namespace CulvertLibrary
{
    /// <summary>
    /// Contains static extension methods.
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// Returns the topmost ancestor; an item with no parent returns itself, and null gives
        /// null.
        /// </summary>
        public static GridItem GetParentGridItem(this GridItem gridItem)
        {
            if (gridItem != null)
            {
                GridItem tempGridItem = gridItem;
                while (tempGridItem.Parent != null)
                {
                    tempGridItem = tempGridItem.Parent;
                }

                return tempGridItem;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Depth-first search: an item is checked before its children, and children are searched in
        /// order, so the first match in that order wins; null means no item carries the label.
        /// </summary>
        public static GridItem FindGridItem(this GridItem gridItemToSearch, string label)
        {
            if (gridItemToSearch.Label == label)
            {
                return gridItemToSearch;
            }
            if (gridItemToSearch.GridItems.Count > 0)
            {
                for (int i = 0; i < gridItemToSearch.GridItems.Count; i++)
                {
                    GridItem temp = FindGridItem(gridItemToSearch.GridItems[i], label);
                    if (temp != null)
                    {
                        return temp;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Text with no space, or whose first space is at position 0, comes back whole; "copy a b"
        /// gives "copy".
        /// </summary>
        public static string FirstWord( this string text )
        {
            int spacePos = 0;
            spacePos = text.IndexOf(" ");
            if ( spacePos > 0 )
            {
                return text.Substring(0, spacePos);
            }
            return text;
        }

        /// <summary>
        /// Returns the number of lines in a string
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        public static int LineCount(this string text)
        {
            // Counts '\n' characters plus one, so "" gives 1 and "a\nb\n" gives 3.
            int count = 1;
            int offset = 0;

            while ((offset = text.IndexOf('\n', offset)) != -1)
            {
                count++;
                offset++;
            }
            return count;
        }

        public static StringCollection ToLines(this string text)
        {
            StringCollection sc = new StringCollection();
            string[] lines = text.Split(new string[] { System.Environment.NewLine }, StringSplitOptions.None);
            sc.AddRange(lines);
            // remove the last item if it's blank
            if (sc[sc.Count - 1] == string.Empty)
            {
                sc.RemoveAt(sc.Count - 1);
            }
            return sc;

        }
        /// <summary>
        /// Returns the number of 'arguments' in a command line. An argument is one or more characters
        /// in text separated by one or more space characters
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        public static short GetNoOfArgs( this string text )
        {
            return (short)text.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Length;
        }

        public static string GetArg( this string text, short index )
        {
            if ( text == string.Empty )
            {
                return string.Empty;
            }
            else
            {
                string[] splitText = text.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                // The index is one-based: "copy a b" with index 2 gives "a". Index 0, an index
                // past the argument count, or text made only of spaces throws
                // IndexOutOfRangeException.
                return splitText[index-1];
            }
        }
    }
}
