// Stand-in for the TX Text Control editor: a TextControl on RichTextBox.
using System.Windows.Forms;
namespace TXTextControl
{
    public class TextControl : RichTextBox
    {
    }
}
