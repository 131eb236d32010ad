''' <summary>
''' On load, and again on the button click, picks the 32- or 64-bit packed add-in in
''' gl_sPathApplication from fkt_IstExcel64Bit, opens it through OpenDocument and then closes the
''' form.
''' </summary>
Public Class frm_main

    Private Sub frm_main_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim path As String = gl_sPathApplication & "YCompare-AddIn-packed.xll"
        Dim path64 As String = gl_sPathApplication & "YCompare-AddIn64-packed.xll"

        ' 0 also comes back when Excel is not registered, so the 32-bit file is the fallback.
        If fkt_IstExcel64Bit() <> 0 Then
            path = path64
        End If

        Call OpenDocument(path)


        Me.Close()
    End Sub

    Private Sub btn_startExcel_Click(sender As Object, e As EventArgs) Handles btn_startExcel.Click

        Dim path As String = gl_sPathApplication & "YCompare-AddIn-packed.xll"
        Dim path64 As String = gl_sPathApplication & "YCompare-AddIn64-packed.xll"

        If fkt_IstExcel64Bit() <> 0 Then
            path = path64
        End If


        Call OpenDocument(path)


        Me.Close()

    End Sub
End Class
