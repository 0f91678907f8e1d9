''' <summary>
''' Tool strip renderer with softer hover (selected) and pressed highlight colours.
''' </summary>
Public Class clsTS_OVERRIDE
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' The renderer takes all its colours from the nested table passed to the base constructor and
    ''' overrides no drawing itself.
    ''' </summary>
    Public Sub New()
        MyBase.New(New clsTS_COLORS)
    End Sub

    ''' <summary>
    ''' Only button and menu-item states are overridden here; every other colour comes from the base
    ''' ProfessionalColorTable.
    ''' </summary>
    Private Class clsTS_COLORS
        Inherits ProfessionalColorTable
        Private Shared ReadOnly cHOVER As Color = Color.FromArgb(229, 243, 251)
        Private Shared ReadOnly cPRESS As Color = Color.FromArgb(204, 232, 255)
        ''' <summary>
        ''' One border colour serves both the hover and the pressed state, for buttons and menu
        ''' items alike.
        ''' </summary>
        Private Shared ReadOnly cBORDER As Color = Color.FromArgb(153, 209, 255)

        Public Overrides ReadOnly Property ButtonSelectedHighlight As Color = cHOVER
        ''' <summary>
        ''' Begin, middle and end share one colour, so the selected gradient draws as a flat fill.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color = cHOVER
        Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Color = cHOVER
        Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color = cHOVER
        Public Overrides ReadOnly Property ButtonSelectedBorder As Color = cBORDER
        Public Overrides ReadOnly Property ButtonPressedHighlight As Color = cPRESS
        ''' <summary>
        ''' Likewise, the pressed gradient draws as a flat fill.
        ''' </summary>
        Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color = cPRESS
        Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Color = cPRESS
        Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color = cPRESS
        Public Overrides ReadOnly Property ButtonPressedBorder As Color = cBORDER
        ''' <summary>
        ''' Menu items have only hover colours here; no pressed colours are set for them.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelected As Color = cHOVER
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color = cHOVER
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color = cHOVER
        Public Overrides ReadOnly Property MenuItemBorder As Color = cBORDER
    End Class
End Class
