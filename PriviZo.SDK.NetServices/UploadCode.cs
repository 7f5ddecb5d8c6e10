namespace PriviZo.SDK.NetServices
{
    /// <summary>
    /// Result of FtpHelper.UploadAsync.
    /// </summary>
    public enum UploadCode
    {
        UNKUOWN,
        FINISHED,
        ERROR,
        NOCONNECT
    }
}
