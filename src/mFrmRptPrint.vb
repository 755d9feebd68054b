''' <summary>SKELETON: shows, prints or writes the report (issue 5).</summary>
Public Class mFrmRptPrint
    Inherits Form
End Class
