/*
 * A TextBoxModel subclass that adds no behavior of its own.
 */
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxColor : BaseControls.TextBoxModel
    {
        public TextBoxColor() : base()
        {

        }
    }
}
