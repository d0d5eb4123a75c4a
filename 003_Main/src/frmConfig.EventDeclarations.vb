Partial Public Class frmConfig
    Inherits Series_2000_Controls.frmDialog

#Region "Event Declarations"

#Region "Form"

#End Region

#Region "Configuration Panels"

#End Region

#Region "Preset Telephone Numbers Panel"

#End Region

#Region "Channel Information Panel"

#End Region

#Region "VOX Timeout Panel"

#End Region

#Region "Cadence Settings Panel"

#End Region

#Region "Phone Access Panel"

#End Region

#Region "Transceiver Access Panel"

#End Region

#Region "Secure Keys Panel"

#End Region

#End Region
End Class
