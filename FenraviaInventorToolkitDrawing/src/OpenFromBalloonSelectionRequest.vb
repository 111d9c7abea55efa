Imports Inventor

Partial Public Class OpenFromBalloonSelectionCommand

    Private Const chgreqName As String = "FenraviaOpenFromBalloonSelection"

    ''' <summary>The balloon whose component is opened.</summary>
    Private m_Selected As Inventor.Balloon

    Partial Public Class OpenFromBalloonSelectionRequest

        ''' <summary>
        ''' Both fields are ReadOnly, so the application and the balloon are fixed when the request
        ''' is constructed and cannot change before it executes.
        ''' </summary>
        Private ReadOnly m_application As Inventor.Application
        Private ReadOnly m_SelectedBalloon As Inventor.Balloon

    End Class

End Class
