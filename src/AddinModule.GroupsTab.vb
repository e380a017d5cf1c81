' Adds one ribbon tab field to the add-in module, nested inside mostly empty regions.
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Inspector FORM"

#Region "Vertical Left Ribbon"

#End Region

#Region "Recip"

#End Region

#Region "Project"
    ''' <summary>
    ''' WithEvents lets methods of this class handle the tab's events through Handles clauses.
    ''' </summary>
    Private WithEvents AdxRibbonTabGroupEdits As AddinExpress.MSO.ADXRibbonTab

#End Region
#End Region

End Class
