Namespace C1.Win.C1FlexGrid : Public Class Placeholder : End Class : End Namespace
