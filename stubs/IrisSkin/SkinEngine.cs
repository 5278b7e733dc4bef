// Stand-in for the third-party skin engine Sunisoft.IrisSkin.SkinEngine, which no registry serves.
// It holds the members that the scanner's designer sets and applies no skin: the form keeps its
// plain Windows Forms look. The serial number is kept as given; nothing checks or makes one.
namespace Sunisoft.IrisSkin {
    public class SkinEngine : System.ComponentModel.Component {
        public SkinEngine(System.ComponentModel.Component form) {
        }

        public string SerialNumber { get; set; }

        public string SkinFile { get; set; }

        public System.IO.Stream SkinStreamMain { get; set; }
    }
}
