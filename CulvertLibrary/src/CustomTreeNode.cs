using System.Windows.Forms;

namespace CulvertLibrary
{
    /// <summary>
    /// Adds some extra properties to <seealso cref="TreeNode"/>
    /// </summary>
    public class CustomTreeNode : TreeNode
    {
        /// <summary>
        /// Constructor of class
        /// </summary>
        /// <param name="caption"></param>
        /// <param name="command"></param>
        /// <param name="fileName"></param>
        /// <param name="position"></param>
        /// <param name="lineText"></param>
        public CustomTreeNode(string caption, string command, string fileName,
                              int position, string lineText)
            : base(caption)
        {
            // The node name is set to the caption, so lookups by key in a TreeNodeCollection use
            // the displayed text.
            this.Name = caption;
            this.Command = command;
            this.FileName = fileName;
            this.Position = position;
            this.LineText = lineText;
        }

        public string Command
        {
            get;
            set;
        }

        public string FileName
        {
            get;
            set;
        }

        /// <summary>
        /// Position is stored as given; this class attaches no meaning to it beyond keeping it with
        /// the file name and line text.
        /// </summary>
        public int Position
        {
            get;
            set;
        }

        public string LineText
        {
            get;
            set;
        }
    }
}
