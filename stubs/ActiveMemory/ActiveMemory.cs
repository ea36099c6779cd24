// Stands in for the Lexar Active Memory card access (copyright, credit and caption kept on the card), whose reader
// library can't be had here: no card opens, so init returns false, ReadCard returns "" and WriteCard false, and
// 021's card loading goes on as for a card without Active Memory.
namespace ActiveMemoryLib
{
    public class ActiveMemory
    {
        public string Copyright = "";
        public string Credit = "";
        public string Caption = "";
        public string City = "";
        public string State = "";
        public string Country0 = "";
        public string Country1 = "";

        public bool init(string sDrive) { return false; }

        public string ReadCard() { return ""; }

        public bool WriteCard() { return false; }

        public void Close() { }
    }
}
