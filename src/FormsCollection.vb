''' <summary>
''' The open windows. Each form adds itself when it is created and removes itself when it closes,
''' so that one form can find another by Name and frmMain can close them all on exit.
''' </summary>
Module FormsCollection

    Public Forms As New ArrayList

End Module
