''' <summary>The rest of RandomColourPaintCommand: where its scheme is kept and what it paints with.</summary>
Partial Public Class RandomColourPaintCommand

    ''' <summary>The registry key holding the command's settings (the toolkit's prefix).</summary>
    Private regpath As String
    ''' <summary>The registry value holding the scheme's name.</summary>
    Private Const colourshemeRegkey As String = "ColourScheme"
    Private colorscheme As Scheme
    ''' <summary>Position in the scheme's colour cycle; the next painted part takes it.</summary>
    Private counter As Integer
    ''' <summary>The appearance every Content Center part gets.</summary>
    Private Const contentcenterappearancename As String = "Chrome - Polished"

End Class
