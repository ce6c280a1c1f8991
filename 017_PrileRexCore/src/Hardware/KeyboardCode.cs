using System.Windows.Forms;

namespace PrileRex.Core.Hardware
{
    /// <summary>
    /// The available Keyboard scan codes for hooking KeyDown, KeyUp events
    /// </summary>
    public enum KeyboardCode : uint
    {
        /// <summary> No key pressed. </summary>
        None = (uint)Keys.None,

        /// <summary> Left mouse button. </summary>
        LButton = (uint)Keys.LButton,

        /// <summary> Right mouse button.</summary>
        RButton = (uint)Keys.RButton,

        /// <summary> Cancel key.</summary>
        Cancel = (uint)Keys.Cancel,

        /// <summary> Middle mouse button (three-button mouse). </summary>
        MButton = (uint)Keys.MButton,

        /// <summary> X1 mouse button. </summary>
        XButton1 = (uint)Keys.XButton1,

        /// <summary> X2 mouse button. </summary>
        XButton2 = (uint)Keys.XButton2,

        /// <summary> BACKSPACE key.</summary>
        Back = (uint)Keys.Back,

        /// <summary> TAB key.</summary>
        Tab = (uint)Keys.Tab,

        /// <summary> Line feed key. </summary>
        LineFeed = (uint)Keys.LineFeed,

        /// <summary> CLEAR key.</summary>
        Clear = (uint)Keys.Clear,

        /// <summary> RETURN key. </summary>
        Return = (uint)Keys.Return,

        /// <summary> ENTER key.</summary>
        Enter = (uint)Keys.Enter,

        /// <summary> SHIFT key.</summary>
        ShiftKey = (uint)Keys.ShiftKey,

        /// <summary> CTRL key.</summary>
        ControlKey = (uint)Keys.ControlKey,

        /// <summary> ALT key.</summary>
        Menu = (uint)Keys.Menu,

        /// <summary> PAUSE key.</summary>
        Pause = (uint)Keys.Pause,

        /// <summary> CAPS LOCK key.</summary>
        Capital = (uint)Keys.Capital,

        /// <summary> CAPS LOCK key.</summary>
        CapsLock = (uint)Keys.CapsLock,

        /// <summary> IME Kana mode.</summary>
        KanaMode = (uint)Keys.KanaMode,

        /// <summary> IME Hanguel mode (maintained for compatibility; use HangulMode).</summary>
        HanguelMode = (uint)Keys.HanguelMode,

        /// <summary> IME Hangul mode. </summary>
        HangulMode = (uint)Keys.HangulMode,

        /// <summary> IME Junja mode. </summary>
        JunjaMode = (uint)Keys.JunjaMode,

        /// <summary> IME final mode. </summary>
        FinalMode = (uint)Keys.FinalMode,

        /// <summary> IME Hanja mode. </summary>
        HanjaMode = (uint)Keys.HanjaMode,

        /// <summary> IME Kanji mode. </summary>
        KanjiMode = (uint)Keys.KanjiMode,

        /// <summary> ESC key.</summary>
        Escape = (uint)Keys.Escape,

        /// <summary> IME convert.</summary>
        IMEConvert = (uint)Keys.IMEConvert,

        /// <summary> IME nonconvert. </summary>
        IMENonconvert = (uint)Keys.IMENonconvert,

        /// <summary> IME accept.</summary>
        IMEAccept = (uint)Keys.IMEAccept,

        /// <summary> IME accept. (misspelled name, kept for compatibility) </summary>
        IMEAceept = (uint)Keys.IMEAceept,

        /// <summary> IME mode change request.</summary>
        IMEModeChange = (uint)Keys.IMEModeChange,

        /// <summary> SPACEBAR.</summary>
        Space = (uint)Keys.Space,

        /// <summary> PAGE UP key.</summary>
        Prior = (uint)Keys.Prior,

        /// <summary> PAGE UP key.</summary>
        PageUp = (uint)Keys.PageUp,

        /// <summary> PAGE DOWN key.</summary>
        Next = (uint)Keys.Next,

        /// <summary> PAGE DOWN key.</summary>
        PageDown = (uint)Keys.PageDown,

        /// <summary> END key.</summary>
        End = (uint)Keys.End,

        /// <summary> HOME key.</summary>
        Home = (uint)Keys.Home,

        /// <summary> LEFT ARROW key.</summary>
        Left = (uint)Keys.Left,

        /// <summary> UP ARROW key.</summary>
        Up = (uint)Keys.Up,

        /// <summary> RIGHT ARROW key.</summary>
        Right = (uint)Keys.Right,

        /// <summary> DOWN ARROW key.</summary>
        Down = (uint)Keys.Down,

        /// <summary> SELECT key.</summary>
        Select = (uint)Keys.Select,

        /// <summary> PRINT key.</summary>
        Print = (uint)Keys.Print,

        /// <summary> EXECUTE key.</summary>
        Execute = (uint)Keys.Execute,

        /// <summary> PRINT SCREEN key.</summary>
        Snapshot = (uint)Keys.Snapshot,

        /// <summary> PRINT SCREEN key.</summary>
        PrintScreen = (uint)Keys.PrintScreen,

        /// <summary> INS key.</summary>
        Insert = (uint)Keys.Insert,

        /// <summary> DEL key.</summary>
        Delete = (uint)Keys.Delete,

        /// <summary> HELP key.</summary>
        Help = (uint)Keys.Help,

        /// <summary> 0 key.</summary>
        D0 = (uint)Keys.D0,

        /// <summary> 1 key.</summary>
        D1 = (uint)Keys.D1,

        /// <summary> 2 key.</summary>
        D2 = (uint)Keys.D2,

        /// <summary> 3 key.</summary>
        D3 = (uint)Keys.D3,

        /// <summary> 4 key.</summary>
        D4 = (uint)Keys.D4,

        /// <summary> 5 key.</summary>
        D5 = (uint)Keys.D5,

        /// <summary> 6 key.</summary>
        D6 = (uint)Keys.D6,

        /// <summary> 7 key.</summary>
        D7 = (uint)Keys.D7,

        /// <summary> 8 key.</summary>
        D8 = (uint)Keys.D8,

        /// <summary> 9 key.</summary>
        D9 = (uint)Keys.D9,

        /// <summary> A key.</summary>
        A = (uint)Keys.A,

        /// <summary> B key.</summary>
        B = (uint)Keys.B,

        /// <summary> C key.</summary>
        C = (uint)Keys.C,

        /// <summary> D key.</summary>
        D = (uint)Keys.D,

        /// <summary> E key.</summary>
        E = (uint)Keys.E,

        /// <summary> F key.</summary>
        F = (uint)Keys.F,

        /// <summary> G key.</summary>
        G = (uint)Keys.G,

        /// <summary> H key.</summary>
        H = (uint)Keys.H,

        /// <summary> I key.</summary>
        I = (uint)Keys.I,

        /// <summary> J key.</summary>
        J = (uint)Keys.J,

        /// <summary> K key.</summary>
        K = (uint)Keys.K,

        /// <summary> L key.</summary>
        L = (uint)Keys.L,

        /// <summary> M key.</summary>
        M = (uint)Keys.M,

        /// <summary> N key.</summary>
        N = (uint)Keys.N,

        /// <summary> O key.</summary>
        O = (uint)Keys.O,

        /// <summary> P key.</summary>
        P = (uint)Keys.P,

        /// <summary> Q key.</summary>
        Q = (uint)Keys.Q,

        /// <summary> R key.</summary>
        R = (uint)Keys.R,

        /// <summary> S key.</summary>
        S = (uint)Keys.S,

        /// <summary> T key.</summary>
        T = (uint)Keys.T,

        /// <summary> U key.</summary>
        U = (uint)Keys.U,

        /// <summary> V key.</summary>
        V = (uint)Keys.V,

        /// <summary> W key.</summary>
        W = (uint)Keys.W,

        /// <summary> X key.</summary>
        X = (uint)Keys.X,

        /// <summary> Y key.</summary>
        Y = (uint)Keys.Y,

        /// <summary> Z key.</summary>
        Z = (uint)Keys.Z,

        /// <summary> Left Windows logo key (Microsoft Natural Keyboard). </summary>
        LWin = (uint)Keys.LWin,

        /// <summary> Right Windows logo key (Microsoft Natural Keyboard). </summary>
        RWin = (uint)Keys.RWin,

        /// <summary> Application key (Microsoft Natural Keyboard). </summary>
        Apps = (uint)Keys.Apps,

        /// <summary> Computer Sleep key. </summary>
        Sleep = (uint)Keys.Sleep,

        /// <summary> Numeric keypad 0 key.</summary>
        NumPad0 = (uint)Keys.NumPad0,

        /// <summary> Numeric keypad 1 key.</summary>
        NumPad1 = (uint)Keys.NumPad1,

        /// <summary> Numeric keypad 2 key.</summary>
        NumPad2 = (uint)Keys.NumPad2,

        /// <summary> Numeric keypad 3 key.</summary>
        NumPad3 = (uint)Keys.NumPad3,

        /// <summary> Numeric keypad 4 key.</summary>
        NumPad4 = (uint)Keys.NumPad4,

        /// <summary> Numeric keypad 5 key.</summary>
        NumPad5 = (uint)Keys.NumPad5,

        /// <summary> Numeric keypad 6 key.</summary>
        NumPad6 = (uint)Keys.NumPad6,

        /// <summary> Numeric keypad 7 key.</summary>
        NumPad7 = (uint)Keys.NumPad7,

        /// <summary> Numeric keypad 8 key.</summary>
        NumPad8 = (uint)Keys.NumPad8,

        /// <summary> Numeric keypad 9 key.</summary>
        NumPad9 = (uint)Keys.NumPad9,

        /// <summary> Multiply key.</summary>
        Multiply = (uint)Keys.Multiply,

        /// <summary> Add key.</summary>
        Add = (uint)Keys.Add,

        /// <summary> Separator key.</summary>
        Separator = (uint)Keys.Separator,

        /// <summary> Subtract key.</summary>
        Subtract = (uint)Keys.Subtract,

        /// <summary> Decimal key.</summary>
        Decimal = (uint)Keys.Decimal,

        /// <summary> Divide key.</summary>
        Divide = (uint)Keys.Divide,

        /// <summary> F1 key.</summary>
        F1 = (uint)Keys.F1,

        /// <summary> F2 key.</summary>
        F2 = (uint)Keys.F2,

        /// <summary> F3 key.</summary>
        F3 = (uint)Keys.F3,

        /// <summary> F4 key.</summary>
        F4 = (uint)Keys.F4,

        /// <summary> F5 key.</summary>
        F5 = (uint)Keys.F5,

        /// <summary> F6 key.</summary>
        F6 = (uint)Keys.F6,

        /// <summary> F7 key.</summary>
        F7 = (uint)Keys.F7,

        /// <summary> F8 key.</summary>
        F8 = (uint)Keys.F8,

        /// <summary> F9 key.</summary>
        F9 = (uint)Keys.F9,

        /// <summary> F10 key.</summary>
        F10 = (uint)Keys.F10,

        /// <summary> F11 key.</summary>
        F11 = (uint)Keys.F11,

        /// <summary> F12 key.</summary>
        F12 = (uint)Keys.F12,

        /// <summary> F13 key.</summary>
        F13 = (uint)Keys.F13,

        /// <summary> F14 key.</summary>
        F14 = (uint)Keys.F14,

        /// <summary> F15 key.</summary>
        F15 = (uint)Keys.F15,

        /// <summary> F16 key.</summary>
        F16 = (uint)Keys.F16,

        /// <summary> F17 key.</summary>
        F17 = (uint)Keys.F17,

        /// <summary> F18 key.</summary>
        F18 = (uint)Keys.F18,

        /// <summary> F19 key.</summary>
        F19 = (uint)Keys.F19,

        /// <summary> F20 key.</summary>
        F20 = (uint)Keys.F20,

        /// <summary> F21 key.</summary>
        F21 = (uint)Keys.F21,

        /// <summary> F22 key.</summary>
        F22 = (uint)Keys.F22,

        /// <summary> F23 key.</summary>
        F23 = (uint)Keys.F23,

        /// <summary> F24 key.</summary>
        F24 = (uint)Keys.F24,

        /// <summary> NUM LOCK key.</summary>
        NumLock = (uint)Keys.NumLock,

        /// <summary> SCROLL LOCK key.</summary>
        Scroll = (uint)Keys.Scroll,

        /// <summary> Left SHIFT key.</summary>
        LShiftKey = (uint)Keys.LShiftKey,

        /// <summary> Right SHIFT key.</summary>
        RShiftKey = (uint)Keys.RShiftKey,

        /// <summary> Left CTRL key.</summary>
        LControlKey = (uint)Keys.LControlKey,

        /// <summary> Right CTRL key.</summary>
        RControlKey = (uint)Keys.RControlKey,

        /// <summary> Left ALT key.</summary>
        LMenu = (uint)Keys.LMenu,

        /// <summary> Right ALT key.</summary>
        RMenu = (uint)Keys.RMenu,

        /// <summary> Browser Back key.</summary>
        BrowserBack = (uint)Keys.BrowserBack,

        /// <summary> Browser Forward key.</summary>
        BrowserForward = (uint)Keys.BrowserForward,

        /// <summary> Browser Refresh key.</summary>
        BrowserRefresh = (uint)Keys.BrowserRefresh,

        /// <summary> Browser Stop key.</summary>
        BrowserStop = (uint)Keys.BrowserStop,

        /// <summary> Browser Search key.</summary>
        BrowserSearch = (uint)Keys.BrowserSearch,

        /// <summary> Browser Favorites key.</summary>
        BrowserFavorites = (uint)Keys.BrowserFavorites,

        /// <summary> Browser Home key.</summary>
        BrowserHome = (uint)Keys.BrowserHome,

        /// <summary> Volume Mute key.</summary>
        VolumeMute = (uint)Keys.VolumeMute,

        /// <summary> Volume Down key.</summary>
        VolumeDown = (uint)Keys.VolumeDown,

        /// <summary> Volume Up key.</summary>
        VolumeUp = (uint)Keys.VolumeUp,

        /// <summary> Media Next Track key.</summary>
        MediaNextTrack = (uint)Keys.MediaNextTrack,

        /// <summary> Media Previous Track key.</summary>
        MediaPreviousTrack = (uint)Keys.MediaPreviousTrack,

        /// <summary> Media Stop key.</summary>
        MediaStop = (uint)Keys.MediaStop,

        /// <summary> Media Play Pause key.</summary>
        MediaPlayPause = (uint)Keys.MediaPlayPause,

        /// <summary> Launch Mail key.</summary>
        LaunchMail = (uint)Keys.LaunchMail,

        /// <summary> Select Media key.</summary>
        SelectMedia = (uint)Keys.SelectMedia,

        /// <summary> Launch Application1 key.</summary>
        LaunchApplication1 = (uint)Keys.LaunchApplication1,

        /// <summary> Launch Application2 key.</summary>
        LaunchApplication2 = (uint)Keys.LaunchApplication2,

        /// <summary> OEM Semicolon key.</summary>
        OemSemicolon = (uint)Keys.OemSemicolon,

        /// <summary> OEM 1 key.</summary>
        Oem1 = (uint)Keys.Oem1,

        /// <summary> OEM plus key.</summary>
        Oemplus = (uint)Keys.Oemplus,

        /// <summary> OEM comma key.</summary>
        Oemcomma = (uint)Keys.Oemcomma,

        /// <summary> OEM minus key.</summary>
        OemMinus = (uint)Keys.OemMinus,

        /// <summary> OEM period key.</summary>
        OemPeriod = (uint)Keys.OemPeriod,

        /// <summary> OEM question mark key.</summary>
        OemQuestion = (uint)Keys.OemQuestion,

        /// <summary> OEM 2 key.</summary>
        Oem2 = (uint)Keys.Oem2,

        /// <summary> OEM tilde key.</summary>
        Oemtilde = (uint)Keys.Oemtilde,

        /// <summary> OEM 3 key.</summary>
        Oem3 = (uint)Keys.Oem3,

        /// <summary> OEM open bracket key.</summary>
        OemOpenBrackets = (uint)Keys.OemOpenBrackets,

        /// <summary> OEM 4 key.</summary>
        Oem4 = (uint)Keys.Oem4,

        /// <summary> OEM pipe key.</summary>
        OemPipe = (uint)Keys.OemPipe,

        /// <summary> OEM 5 key.</summary>
        Oem5 = (uint)Keys.Oem5,

        /// <summary> OEM close bracket key.</summary>
        OemCloseBrackets = (uint)Keys.OemCloseBrackets,

        /// <summary> OEM 6 key.</summary>
        Oem6 = (uint)Keys.Oem6,

        /// <summary> OEM singled/double quote key.</summary>
        OemQuotes = (uint)Keys.OemQuotes,

        /// <summary> OEM 7 key.</summary>
        Oem7 = (uint)Keys.Oem7,

        /// <summary> OEM 8 key.</summary>
        Oem8 = (uint)Keys.Oem8,

        /// <summary> OEM angle bracket or backslash key on RT 102 key keyboard.</summary>
        OemBackslash = (uint)Keys.OemBackslash,

        /// <summary> OEM angle bracket or backslash key on RT 102 key keyboard.</summary>
        Oem102 = (uint)Keys.Oem102,

        /// <summary> VK_PROCESSKEY.</summary>
        ProcessKey = (uint)Keys.ProcessKey,

        /// <summary> VK_PACKET.</summary>
        Packet = (uint)Keys.Packet,

        /// <summary> Attn.</summary>
        Attn = (uint)Keys.Attn,

        /// <summary> Crsel.</summary>
        Crsel = (uint)Keys.Crsel,

        /// <summary> Exsel.</summary>
        Exsel = (uint)Keys.Exsel,

        /// <summary> ErEof.</summary>
        EraseEof = (uint)Keys.EraseEof,

        /// <summary> Play.</summary>
        Play = (uint)Keys.Play,

        /// <summary> Zoom.</summary>
        Zoom = (uint)Keys.Zoom,

        /// <summary> NoName.</summary>
        NoName = (uint)Keys.NoName,

        /// <summary> Pa1.</summary>
        Pa1 = (uint)Keys.Pa1,

        /// <summary> OemClear.</summary>
        OemClear = (uint)Keys.OemClear,

        /// <summary> KeyCode.</summary>
        KeyCode = (uint)Keys.KeyCode,

        /// <summary> Shift.</summary>
        Shift = (uint)Keys.Shift,

        /// <summary> Control.</summary>
        Control = (uint)Keys.Control,

        /// <summary> Alt.</summary>
        Alt = (uint)Keys.Alt,
    }
}
