namespace ThinKiosk.Resources
{
    /// <summary>The severities Utils.RaiseMsgBox takes.</summary>
    public static class MsgBoxType
    {
        public const int e_Error = 1;
        public const int w_Alert = 2;
        public const int i_Information = 3;
    }
}
