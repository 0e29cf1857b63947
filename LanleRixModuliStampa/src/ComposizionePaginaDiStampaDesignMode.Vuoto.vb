Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

End Class
