' Site-wide helpers of the code-behind.
Public Class CGlobal

    ' Appends one line (time;application;source;message) to App_Data\<application>.log; line breaks
    ' in the message become spaces.
    Public Sub Log(ByVal message As String, ByVal application As String, ByVal source As String)
        Dim path As String = System.Web.Hosting.HostingEnvironment.MapPath("~/App_Data/" & application & ".log")
        System.IO.File.AppendAllText(path, Now.ToString("yyyy-MM-dd HH:mm:ss") & ";" & application & ";" & source & ";" & message.Replace(vbCr, "").Replace(vbLf, " ") & Environment.NewLine)
    End Sub

End Class
