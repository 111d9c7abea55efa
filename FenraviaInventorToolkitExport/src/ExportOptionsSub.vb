' Forwards clicks from the options buttons on this form to the Options method of the matching
' export command. The caller creates the command instances and passes them to the constructor, so
' the form and its creator share the same objects. Each handler passes its sender and event
' arguments through unchanged.
Imports Inventor

Partial Public Class ExportOptionsSub

    ' Application object.
    Dim m_application As Inventor.Application
    ''' <summary>
    ''' The constructor fills these fields from its arguments. Settings changed through a command's
    ''' Options therefore land on the instance the caller also holds.
    ''' </summary>
    Private auto3DPDFcmd As Auto3DPDFCommand
    Private autoDWFcmd As AutoDWFCommand
    Private autoDWGcmd As AutoDWGCommand
    Private autoDXFcmd As AutoDXFCommand
    Private autoModelDWGcmd As AutoModelDWGCommand
    Private autoPDFcmd As AutoPDFCommand
    Private autoSATcmd As AutoSatCommand
    Private autoSTEPcmd As AutoStepCommand
    Public Sub New(ByVal app As Inventor.Application, _3dpdfcmd As Auto3DPDFCommand, dwfcmd As AutoDWFCommand, dwgcmd As AutoDWGCommand, dxfcmd As AutoDXFCommand, modeldwgcmd As AutoModelDWGCommand, pdfcmd As AutoPDFCommand, satcmd As AutoSatCommand, stepcmd As AutoStepCommand)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_application = app

        ' Arguments are stored without a Nothing check. A missing command only fails when its
        ' button is clicked and Options is called.
        auto3DPDFcmd = _3dpdfcmd
        autoDWFcmd = dwfcmd
        autoDWGcmd = dwgcmd
        autoDXFcmd = dxfcmd
        autoModelDWGcmd = modeldwgcmd
        autoPDFcmd = pdfcmd
        autoSATcmd = satcmd
        autoSTEPcmd = stepcmd
    End Sub

    Private Sub ButtonOptions3DDWG_Click(sender As Object, e As EventArgs) Handles ButtonOptions3DDWG.Click
        autoModelDWGcmd.Options(sender, e)
    End Sub


    Private Sub ButtonOptions3DPDF_Click(sender As Object, e As EventArgs) Handles ButtonOptions3DPDF.Click
        auto3DPDFcmd.Options(sender, e)
    End Sub


    Private Sub ButtonOptionsSTEP_Click(sender As Object, e As EventArgs) Handles ButtonOptionsSTEP.Click
        autoSTEPcmd.Options(sender, e)
    End Sub

    Private Sub ButtonOptionsSAT_Click(sender As Object, e As EventArgs) Handles ButtonOptionsSAT.Click
        autoSATcmd.Options(sender, e)
    End Sub


    Private Sub ButtonOptionsDXF_Click(sender As Object, e As EventArgs) Handles ButtonOptionsDXF.Click
        autoDXFcmd.Options(sender, e)
    End Sub

    Private Sub ButtonOptionsDWG_Click(sender As Object, e As EventArgs) Handles ButtonOptionsDWG.Click
        autoDWGcmd.Options(sender, e)
    End Sub

    ''' <summary>
    ''' Clicks on ButtonOptionsDWF reach the PDF command here.
    ''' </summary>
    Private Sub ButtonOptionsPDF_Click(sender As Object, e As EventArgs) Handles ButtonOptionsDWF.Click
        autoPDFcmd.Options(sender, e)
    End Sub

    ''' <summary>
    ''' ButtonDWF clicks open the DWF command's options.
    ''' </summary>
    Private Sub ButtonDWF_Click(sender As Object, e As EventArgs) Handles ButtonDWF.Click
        autoDWFcmd.Options(sender, e)
    End Sub
End Class
