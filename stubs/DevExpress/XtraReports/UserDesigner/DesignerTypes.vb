' Stands in for DevExpress.XtraReports.UserDesigner (the end-user report designer of frmReportDesigner): the components and panels it declares, with no members of their own.
Imports System.ComponentModel

Namespace DevExpress.XtraReports.UserDesigner

    Public Class XRDesignMdiController
        Inherits Component
    End Class

    Public Class XRDesignBarManager
        Inherits Component
    End Class

    Public Class XRDesignDockManager
        Inherits Component
    End Class

    Public Class DesignBar
        Inherits Component
    End Class

    Public Class CommandBarItem
        Inherits Component
    End Class

    Public Class CommandBarCheckItem
        Inherits Component
    End Class

    Public Class CommandColorBarItem
        Inherits Component
    End Class

    Public Class BarReportTabButtonsListItem
        Inherits Component
    End Class

    Public Class XRBarToolbarsListItem
        Inherits Component
    End Class

    Public Class BarDockPanelsListItem
        Inherits Component
    End Class

    Public Class XRZoomBarEditItem
        Inherits Component
    End Class

    Public Class RecentlyUsedItemsComboBox
        Inherits Component
    End Class

    Public Class DesignRepositoryItemComboBox
        Inherits Component
    End Class

    ' The designer's dock panels and their content hosts are plain panels here.
    Public Class DesignControlContainer
        Inherits System.Windows.Forms.Panel
    End Class

    Public Class FieldListDockPanel
        Inherits System.Windows.Forms.Panel
    End Class

    Public Class PropertyGridDockPanel
        Inherits System.Windows.Forms.Panel
    End Class

    Public Class ReportExplorerDockPanel
        Inherits System.Windows.Forms.Panel
    End Class

    Public Class ReportGalleryDockPanel
        Inherits System.Windows.Forms.Panel
    End Class

    Public Class ErrorListDockPanel
        Inherits System.Windows.Forms.Panel
    End Class

    Public Class GroupAndSortDockPanel
        Inherits System.Windows.Forms.Panel
    End Class

End Namespace
