' Stand-in for the outside badge-printing library (namespace XPressBadge): it keeps the
' serialized printer settings and tells when they change; it prints nothing.
Namespace XPressBadge

    Public Class cBadgePrinting
        Private m_sSerializedPrinterSettings As String

        Public Event PrinterSettingsChanged(SerializedPrinterSetting As String)

        Public Sub New(api As XPressEntry.IXPressEntryAPI, sSerializedPrinterSettings As String)
            m_sSerializedPrinterSettings = sSerializedPrinterSettings
        End Sub

        ''' <summary>Setting a different value raises PrinterSettingsChanged with it.</summary>
        Public Property SerializedPrinterSettings As String
            Get
                Return m_sSerializedPrinterSettings
            End Get
            Set(value As String)
                If value = m_sSerializedPrinterSettings Then Return
                m_sSerializedPrinterSettings = value
                RaiseEvent PrinterSettingsChanged(value)
            End Set
        End Property
    End Class

End Namespace
