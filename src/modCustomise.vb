Module modCustomise
    ''' SHOW COLOR PICKER POP-UP DIALOG 
    ''' SET & RETURN THE NEW COLOR 
    Public Function SetNewColor(ByVal cColor As Color) As Color
        ' The dialog is seeded with the current colour, so Cancel returns cColor unchanged.
        Dim dlgColorPicker As New ColorDialog
        dlgColorPicker.Color = cColor
        dlgColorPicker.AllowFullOpen = True
        dlgColorPicker.AnyColor = True
        dlgColorPicker.ShowDialog()
        Return dlgColorPicker.Color
    End Function

    ''' SHOW FONT SELECTION POP-UP DIALOG 
    ''' SET AND RETURN THE NEW FONT
    Public Function SetNewFont(ByVal fFont As Font) As Font
        Dim dlgFont As New FontDialog
        ' Seeding the dialog means Cancel returns fFont unchanged.
        dlgFont.Font = fFont
        dlgFont.ShowDialog()
        Return dlgFont.Font
    End Function
End Module
