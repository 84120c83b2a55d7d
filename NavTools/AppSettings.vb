''' <summary>
''' Provides strongly typed, user-scoped settings on top of ApplicationSettingsBase. Each property
''' reads and writes the base indexer under a key equal to its own name and casts the stored object
''' back to its declared type. Defaults are given as strings that the settings infrastructure
''' converts through the type's converter. Two setters, ReferenceSystem and ColorScheme, also pass a
''' changed value on to the main form, and they compare against the stored value before overwriting
''' it.
''' </summary>
NotInheritable Public Class AppSettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
    Public Property UpgradeSettings() As Boolean
        Get
            ' The indexer key must match the property name exactly. The base class finds setting
            ' metadata through that property, so a renamed property that keeps its old key throws
            ' a settings-property-not-found error at runtime.
            Return CType(Me("UpgradeSettings"), Boolean)
        End Get
        Set(value As Boolean)
            Me("UpgradeSettings") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "0, 0" becomes Point.Empty through the Point type converter; StartSize below
    ''' converts the same way through the Size converter.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>
    Public Property StartPosition() As Point
        Get
            Return CType(Me("StartPosition"), Point)
        End Get
        Set(value As Point)
            Me("StartPosition") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>
    Public Property StartSize() As Size
        Get
            Return CType(Me("StartSize"), Size)
        End Get
        Set(value As Size)
            Me("StartSize") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "00:00" converts to a zero TimeSpan.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("00:00")>
    Public Property CC() As TimeSpan
        Get
            Return CType(Me("CC"), TimeSpan)
        End Get
        Set(value As TimeSpan)
            Me("CC") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2")>
    Public Property HE() As Integer
        Get
            Return CType(Me("HE"), Integer)
        End Get
        Set(value As Integer)
            Me("HE") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
    Public Property IC() As Double
        Get
            Return CType(Me("IC"), Double)
        End Get
        Set(value As Double)
            Me("IC") = value
        End Set
    End Property
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
    Public Property ReferenceSystem() As Integer
        Get
            Return CType(Me("ReferenceSystem"), Integer)
        End Get
        Set(value As Integer)
            ' The old value must be read before the store below. If the order were reversed,
            ' ReferenceSystem would already equal value and the status text would never change.
            ' Assigning the same number again skips the refresh.
            If value <> ReferenceSystem Then
                ' Only this setter updates the status text; code that writes Me("ReferenceSystem")
                ' directly stores the number without any UI change.
                AppMainForm.StatusCenter.Text = AppConstants.GetLocalizedNameOfRefSystemByNumber(value)
            End If
            Me("ReferenceSystem") = value
        End Set
    End Property
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("660")>
    Public Property PsychrometricCoefficient() As Integer
        Get
            Return CType(Me("PsychrometricCoefficient"), Integer)
        End Get
        Set(value As Integer)
            Me("PsychrometricCoefficient") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
    Public Property TideStation() As String
        Get
            Return CType(Me("TideStation"), String)
        End Get
        Set(value As String)
            Me("TideStation") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
    Public Property ColorScheme() As Integer
        Get
            Return CType(Me("ColorScheme"), Integer)
        End Get
        Set(value As Integer)
            If value <> ColorScheme Then
                ' The integer is cast straight to MdiBaseForm.ColorScheme with no range check, so
                ' the stored number has to match an enum member. As in ReferenceSystem, the
                ' comparison comes before the store.
                AppMainForm.ClientColorScheme = CType(value, NavToolsLib.MdiBaseForm.ColorScheme)
            End If
            ' The new value is stored after the form is updated, so an exception thrown by the
            ' form leaves the old setting in place.
            Me("ColorScheme") = value
        End Set
    End Property
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
    Public Property DefaultPath() As String
        Get
            Return CType(Me("DefaultPath"), String)
        End Get
        Set(value As String)
            Me("DefaultPath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")>
    Public Property AutoUpdate() As Boolean
        Get
            Return CType(Me("AutoUpdate"), Boolean)
        End Get
        Set(value As Boolean)
            Me("AutoUpdate") = value
        End Set
    End Property
    <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
    Public Property DefaultLanguageName() As String
        Get
            Return CType(Me("DefaultLanguageName"), String)
        End Get
        Set(value As String)
            Me("DefaultLanguageName") = value
        End Set
    End Property
End Class
