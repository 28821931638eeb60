''' <summary>
''' Registers system-wide hot keys for one window through user32 and maps incoming WM_HOTKEY
''' messages back to the order in which the keys were registered. FORM_HANDLE must be set before
''' RegistKEY, because registering and unregistering both use that handle.
''' </summary>
Public Class clsHOTKEY

    Private Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Keys) As Integer
    Private Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer

    Const WM_USER As Integer = &H400
    Const WM_HOTKEY As Integer = &H312
    Private colID As New ArrayList
    Private ptrFORM As IntPtr


    Public WriteOnly Property FORM_HANDLE()
        Set(ByVal value)
            ptrFORM = CType(value, IntPtr)
        End Set
    End Property

    ''' <summary>
    ''' The modifier values are bit flags and can be combined: MOD_ALT Or MOD_CONTROL is 3.
    ''' </summary>
    Public Enum enmキー
        MOD_ALT = 1
        MOD_CONTROL = 2
        MOD_SHIFT = 4
        MOD_WIN = 8
        WM_HOTKEY = &H312
    End Enum


    Public Sub RegistKEY(ByVal intKEY As enmキー, ByVal vkキー As Keys)

        ' Ids are assigned in sequence from WM_USER + 1, so the first key gets &H401 and the
        ' second gets &H402.
        colID.Add(colID.Count + WM_USER + 1)

        RegisterHotKey(ptrFORM, CType(colID(colID.Count - 1), Integer), CType(intKEY, Integer), vkキー)

    End Sub

    Public Sub UnRegistKEY()
        Dim intLOOP As Integer

        For intLOOP = 0 To colID.Count - 1
            UnregisterHotKey(ptrFORM, CInt(colID(intLOOP)))
        Next

    End Sub

    ''' <summary>
    ''' Returns -1 for other messages and the registration index for a matching hot key, and also
    ''' returns 0 when no id matches; Msg is zeroed through ByRef.
    ''' </summary>
    Function WndProc(ByRef m As Message) As Integer
        Dim intIDX As Integer

        If (m.Msg <> WM_HOTKEY) Then
            Return -1
        End If

        m.Msg = 0
        For intIDX = 0 To colID.Count - 1
            If m.WParam.ToInt32 = colID(intIDX) Then
                Return intIDX
            End If
        Next

        Return 0
    End Function

End Class
