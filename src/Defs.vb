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

''' <summary>
''' Kind of a key-macro step (XML _Mode). 0 is no step and ends a list.
''' </summary>
Public Enum MacroKind As Integer
    blc_keys = 1
    blc_mmove = 2
    blc_mbtn = 3
    blc_wait = 4
End Enum

''' <summary>
''' Mouse action of a step (XML _MouseAction): the button-down flags of mouse_event, and the two
''' wheel directions. A key step leaves it at KeyPress (0).
''' </summary>
Public Enum ContextInfo As Integer
    KeyPress = 0
    KeyDown = 1
    KeyUp = 4
    KeyHold = 16
    KeyRelease = 64
    left = 2
    right = 8
    scroll = 32
    up = 128
    down = 512
End Enum

''' <summary>
''' Modifier bit weights, as the INI file and ModifierToText use them.
''' </summary>
Public Enum ModifierKeys As UInteger
    Alt = 1
    Win = 8
    Last = 16
End Enum

''' <summary>
''' One application entry; Applications(0) is the global entry (*.*).
''' </summary>
Public Structure AppEntry
    Public AppName As String
    Public FileName As String
    Public FindMode As Boolean
    Public ShortcutKeys() As ShortcutKey
    Public ReplaceKeys() As ReplaceKeyEntry
End Structure

''' <summary>
''' A hotkey. Modifiers: Alt 1, Ctrl 2, Shift 4, Win 8, Always 16.
''' </summary>
Public Structure ShortcutKey
    Public KeyCode As Keys
    Public Modifiers As Integer
    Public Repeat As Boolean
    Public CapsLock As Boolean
    Public NumLock As Boolean
    Public Steps() As KeyStroke
End Structure

Public Structure ReplaceKeyEntry
    Public SourceKey As Keys
    Public TargetKey As Keys
    Public Modifiers As Integer
    Public Repeat As Boolean
    Public CapsLock As Boolean
    Public NumLock As Boolean
End Structure

' XMLから読んだ値の下書き
Public Structure ProfileValues
    Public AppName As String
    Public FileName As String
    Public FindMode As Boolean
End Structure

Public Structure ShortcutDraft
    Public Key As Integer
    Public Modifiers As Integer
    Public Repeat As Integer
    Public CapsLock As Integer
    Public NumLock As Integer
End Structure

Public Structure ReplaceKeyDraft
    Public PhysicalKey As Integer
    Public LogicalKey As Integer
    Public Modifiers As Integer
    Public Repeat As Integer
    Public CapsLock As Integer
    Public NumLock As Integer
End Structure

Public Structure MacroDraft
    Public Mode As Integer
    Public Key As Integer
    Public Modifiers As Integer
    Public Wait As Integer
    Public X As Integer
    Public Y As Integer
    Public MouseAction As Integer
    Public MouseWheel As Integer
End Structure
