/*
 * RichTextBox that colours whole lines: setting Text paints each line whose first word is a key in
 * WordTable with that key's colour, and AppendText writes text containing "Warning" in red. With
 * WordTable null, Text behaves like the base property.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CulvertLibrary
{
    /// <summary>
       /// RichTextBox control that colours lines according to their first word.
       /// </summary>
       [ToolboxItem(true)]
       public class InfomationTextBox : RichTextBox
       {
          public Dictionary<string, Color> WordTable
          {
              get;
              set;
          }

          [Browsable( true )]
	     [Category( "Appearance" )]
	     [Description( "The text associated with the control." )]
	     [DefaultValue( "" )]
          public new string Text
	     {
              get 
              { 
                  return base.Text;
              }
              set
			{
                    base.Text = value;
                    if (WordTable != null)
                    {
                        string[] lines = value.Split(new string[] { System.Environment.NewLine }, StringSplitOptions.None);
                        Color keyColor;
                        int pos = 0;
                        foreach (string line in lines)
                        {
                            if (WordTable.TryGetValue(line.FirstWord(), out keyColor))
                            {
                                this.SelectionStart = pos;
                                this.SelectionLength = line.Length;
                                this.SelectionColor = keyColor;
                            }
                            // RichTextBox holds each line break as one character, so the next line
                            // starts at this line's length plus one; lines "go" and "stop" start
                            // at 0 and 3.
                            pos += line.Length + 1;
                        }
                    }			
			}
	     }

          /// <summary>
          /// This hides the base method, so calls made through a RichTextBox or TextBoxBase
          /// reference reach the base version without colouring.
          /// </summary>
          public void  AppendText(string text)
          {
              // An empty selection at the end makes the chosen colour apply to the inserted text;
              // resetting it afterwards keeps later text in ForeColor.
              this.SelectionStart = this.TextLength;
              this.SelectionLength = 0;
              if (text.Contains("Warning"))
              {
                  SelectionColor = Color.Red;
              }
              else
              {
                  SelectionColor = this.ForeColor;
              }
              base.AppendText(text);
              SelectionColor = this.ForeColor;
           }
           
       }
}
