// Stand-in: replaces the device layer's CommonPath (where a phone keeps its data) for the phone
// stand-in in iPhoneInterface.cs.
namespace PriviZo.Mobile.iPhone
{
    public class CommonPath
    {
        public string PXL_DB_Folder { get { return "/private/var/root/Media/PXL/DB/"; } }
        public string Installer_Folder { get { return "/private/var/mobile/Library/Installer/"; } }
        public string Books_Folder { get { return "/private/var/mobile/Media/Books"; } }
        public string VoiceMemos_DB { get { return "/private/var/mobile/Media/Recordings/Recordings.db"; } }
        public string Pxl_SpeakEasy_DB { get { return "/private/var/mobile/Library/SpeakEasy/speakeasydb.sql"; } }
        public string Pxl_SpeakEasy_Folder { get { return "/private/var/mobile/Library/SpeakEasy/"; } }
        public string IPA_Folder { get { return "/private/var/mobile/Applications/"; } }
    }
}
