// Stand-in: replaces the device layer PriviZo.Mobile.iPhone (connection notices and transfer
// delegates) for the phone stand-in in iPhoneInterface.cs.
using System;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>Connect and Connected name the same value (the parts use both names).</summary>
    public enum ConnectNotificationMessage
    {
        Connected = 1,
        Connect = Connected,
        Disconnected = 2
    }

    public class NotificationMessage : EventArgs
    {
        public NotificationMessage(ConnectNotificationMessage message)
        {
            Message = message;
        }

        public ConnectNotificationMessage Message { get; private set; }
    }

    public delegate void ConnectEventHandler(object sender, NotificationMessage args);

    /// <summary>Progress of one file: file is the source path; a set cancel stops the copy.</summary>
    public delegate void DataTransferProgressHandler(long totalSize, long completeSize, int speed, string file, ref bool cancel);

    public delegate void DataTransferCompletedHandler(DataTransferCompletedEventArgs e);

    public class DataTransferCompletedEventArgs : EventArgs
    {
    }
}
