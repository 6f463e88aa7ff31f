Imports System.Windows.Forms



<Flags>
Public Enum BindingScope As Integer
    None = 0
    ''' <summary>
    ''' Flags can combine: Global Or Local gives 3.
    ''' </summary>
    [Global] = 1
    Local = 2
End Enum
<Flags>
Public Enum HandlerKind As Integer
    ''' <summary>
    ''' Zero has no bits, so HasFlag(Default) is true for any value; compare with =.
    ''' </summary>
    [Default] = 0
    Primary = 1
    Secondary = 2
End Enum
Public Structure KeyStroke
    Public Shortcut As MacroKind
    Public Key As Keys
    Public RepeatCount As Integer
    Public Timestamp As Integer
    Public Flags As Integer
    Public Context As ContextInfo
    Public ScanCode As Integer
    Public Sequence As Integer

End Structure
