Partial Public Class rptProjectListing

End Class
