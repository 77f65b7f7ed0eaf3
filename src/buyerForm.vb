''' <summary>
''' Empty form class that the buy button opens; no members declared here.
''' </summary>
Public Class buyerForm

End Class
