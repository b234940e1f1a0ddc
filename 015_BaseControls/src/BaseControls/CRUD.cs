/*
 * Holds a single string state in Estado, with no checks on it; it is null until set.
 */
namespace BaseControls
{
    public class CRUD
    {
        private string Estado_;

        public string Estado
        {
            get
            {
                return Estado_;
            }
            set
            {
                Estado_ = value;
            }
        }

        public CRUD()
        {

        }
    }
}
