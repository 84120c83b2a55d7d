''' <summary>
''' Shared helpers that ask the running Windows whether it is at least a given version and service
''' pack, or a server edition. The result for each version is stored in its dictionary entry after
''' the first query.
''' </summary>
Public NotInheritable Class EnvironmentUtils

    ''' <summary>
    ''' Available Windows OSes
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum WindowsOS
        ''' <summary>
        ''' Windows XP Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_XP
        ''' <summary>
        ''' Windows XP Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_XP_SP1
        ''' <summary>
        ''' Windows XP Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_XP_SP2
        ''' <summary>
        ''' Windows XP Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_XP_SP3
        ''' <summary>
        ''' Windows Vista Operating System
        ''' </summary>
        ''' <remarks></remarks>
        Windows_Vista
        ''' <summary>
        ''' Windows Vista Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_Vista_SP1
        ''' <summary>
        ''' Windows Vista Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_Vista_SP2
        ''' <summary>
        ''' Windows 7 Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_7
        ''' <summary>
        ''' Windows 7 Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows7_SP1
        ''' <summary>
        ''' Windows 8 Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_8
        ''' <summary>
        ''' Windows 8.1 Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_8Point1
        ''' <summary>
        ''' Windows 10 Operating Systems
        ''' </summary>
        ''' <remarks></remarks>
        Windows_10
    End Enum

    ''' <summary>
    ''' Initializes the Dictionary of OSes
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_DictionaryOfOS As New Dictionary(Of WindowsOS, OsEntry) From
        {{WindowsOS.Windows_XP, New OsEntry(5, 1, 0)},
         {WindowsOS.Windows_XP_SP1, New OsEntry(5, 1, 1)},
         {WindowsOS.Windows_XP_SP2, New OsEntry(5, 1, 2)},
         {WindowsOS.Windows_XP_SP3, New OsEntry(5, 1, 3)},
         {WindowsOS.Windows_Vista, New OsEntry(6, 0, 0)},
         {WindowsOS.Windows_Vista_SP1, New OsEntry(6, 0, 1)},
         {WindowsOS.Windows_Vista_SP2, New OsEntry(6, 0, 2)},
         {WindowsOS.Windows_7, New OsEntry(6, 1, 0)},
         {WindowsOS.Windows7_SP1, New OsEntry(6, 1, 1)},
         {WindowsOS.Windows_8, New OsEntry(6, 2, 0)},
         {WindowsOS.Windows_8Point1, New OsEntry(6, 3, 0)},
         {WindowsOS.Windows_10, New OsEntry(6, 4, 0)}}

    ''' <summary>
    ''' Cached tri-state value, i.e "cached-server-type".
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly m_IsServer As Boolean?

    ''' <summary>
    ''' Cached condition mask for the version test.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_VersionOrGreaterMask As ULong?

    ''' <summary>
    ''' This key contains the mask of version properties that must be tested.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_VersionOrGreaterTypeMask As UInteger?

    ''' <summary>
    ''' Contains the minor version.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_MINORVERSION As UInteger = &H1

    ''' <summary>
    ''' Contains the major version.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_MAJORVERSION As UInteger = 2

    ''' <summary>
    ''' Contains the service pack major version. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_SERVICEPACKMAJOR As UInteger = CUInt(1 << 5) '32u

    ''' <summary>
    ''' The test is successful if the value of property is equal to the value of the condition's value parameter.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_EQUAL As Byte = 1

    ''' <summary>
    ''' The test is successful if the value of property is greater than or equal to the value of the condition's value parameter.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_GREATER_EQUAL As Byte = 3

    ''' <summary>
    ''' The operating system is a workstation operating system.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_NT_WORKSTATION As Byte = 1

    ''' <summary>
    ''' The product type of the operating system is tested.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VER_PRODUCT_TYPE As UInteger = &H80 ' 128

    ''' <summary> True when the program runs under Mono rather than the .NET Framework. </summary>
    Public Shared ReadOnly IsMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows XP. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows XP; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsXPOrGreater As Boolean
        Get
            ' Each of these properties delegates to the enum overload, so all of them share the
            ' per-entry cache and later reads return the stored result.
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_XP)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows XP SP1. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows XP SP1; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsXPSP1OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_XP_SP1)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows XP SP2. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows XP SP2; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsXPSP2OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_XP_SP2)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows XP SP3. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows XP SP3; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsXPSP3OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_XP_SP3)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows Vista. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows Vista; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsVistaOrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_Vista)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows Vista SP1. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows Vista SP1; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsVistaSP1OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_Vista_SP1)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows Vista SP2. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows Vista SP2; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindowsVistaSP2OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_Vista_SP2)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows 7. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows 7; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindows7OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_7)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows 7 SP1. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows 7 SP1; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindows7SP1OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows7_SP1)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows 8. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows 8; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindows8OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_8)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows 8.1. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows 8.1; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindows8Point1OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_8Point1)
        End Get
    End Property

    ''' <summary>
    ''' Gets information whether the operating system is at least Windows 10. The test does not check whether
    ''' the operation system is a server or workstation operating system.
    ''' 
    ''' The value of this property is True if the version of the currently running operating system 
    ''' is at least Windows 10; otherwise, False.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsWindows10OrGreater As Boolean
        Get
            Return IsWindowsVersionOrGreater(WindowsOS.Windows_10)
        End Get
    End Property

    ''' <summary>
    ''' True for any product type other than workstation. The check compares only the product type,
    ''' never the version numbers.
    ''' </summary>
    Public Shared ReadOnly Property IsWindowsServer As Boolean
        Get
            Dim ServerResult As Boolean

            If (Not m_IsServer.HasValue) Then

                Dim m_OSInfoEx As New NativeMethods.OsVersionInfoEx()

                ' VerifyVersionInfo reads this size to recognise the structure, so it must be set
                ' before the call. SizeOf follows the marshaled layout, including the
                ' 128-character inline CSDVersion, so adding or reordering fields changes it
                ' automatically.
                m_OSInfoEx.OSVersionInfoSize = CUInt(Runtime.InteropServices.Marshal.SizeOf(m_OSInfoEx))
                ' Only ProductType is compared, because the type mask passed below is
                ' VER_PRODUCT_TYPE alone. The version fields left at zero are ignored.
                m_OSInfoEx.ProductType = VER_NT_WORKSTATION

                ' Starting from 0 gives a mask holding only the EQUAL condition for the product
                ' type.
                Dim dwlConditionMask As ULong = NativeMethods.VerSetConditionMask(0UL,
                                                                                    VER_PRODUCT_TYPE,
                                                                                    VER_EQUAL)

                ' If the current value of the wProductType member is not VER_NT_WORKSTATION, then 
                ' VerifyVersionInfo returns zero. A return value of zero in this situation indicates a
                ' server operating system.

                ServerResult = Not NativeMethods.VerifyVersionInfo(m_OSInfoEx, VER_PRODUCT_TYPE, dwlConditionMask)
            Else
                ' server-type was chached
                ServerResult = CType(m_IsServer, Boolean)
            End If

            Return ServerResult
        End Get
    End Property

    ''' <summary>
    ''' A private method to test whether the operating system is at least the operating system specified 
    ''' by the provided parameters.
    ''' </summary>
    ''' <param name="MajorVersion">The major version number of the operating system.</param>
    ''' <param name="MinorVersion">The minor version number of the operating system.</param>
    ''' <param name="ServicePackMajorVersion">The major version number of the service pack installed.</param>
    ''' <returns>True if the currently running operating system is at least the version of the specified parameters and False otherwise.</returns>
    ''' <remarks></remarks>
    Private Shared Function IsWindowsVersionOrGreater(ByVal MajorVersion As UInteger,
                                                      ByVal MinorVersion As UInteger,
                                                      ByVal ServicePackMajorVersion As UShort) As Boolean

        ' A fresh structure per call. The version values live here and not in the cached masks, so
        ' one pair of masks serves every version.
        Dim m_OSInfoEx As New NativeMethods.OsVersionInfoEx()

        'The size, in bytes, of this data structure.
        m_OSInfoEx.OSVersionInfoSize = CUInt(Runtime.InteropServices.Marshal.SizeOf(m_OSInfoEx))

        ' The major version number of the operating system.
        m_OSInfoEx.MajorVersion = MajorVersion
        ' The minor version number of the operating system.
        m_OSInfoEx.MinorVersion = MinorVersion
        ' check for a major version number denoting the service pack major number.
        m_OSInfoEx.ServicePackMajor = ServicePackMajorVersion

        ' The condition mask holds only comparison operators, never version numbers. That lets it
        ' be built once and reused for all entries.
        If Not m_VersionOrGreaterMask.HasValue Then
            ' The innermost call runs first. Each call only adds the bits for its own property, so
            ' the nesting order does not change the result. With major, minor and service pack all
            ' tested as GREATER_EQUAL, Windows compares them in order of rank. For example, 6.1
            ' SP0 passes a 5.1 SP3 test even though 0 is below 3.
            m_VersionOrGreaterMask = NativeMethods.VerSetConditionMask(NativeMethods.VerSetConditionMask(NativeMethods.VerSetConditionMask(0UL,
                                                                                                                                           VER_MAJORVERSION,
                                                                                                                                           VER_GREATER_EQUAL),
                                                                                                         VER_MINORVERSION,
                                                                                                         VER_GREATER_EQUAL),
                                                                       VER_SERVICEPACKMAJOR,
                                                                       VER_GREATER_EQUAL)
        End If

        If Not m_VersionOrGreaterTypeMask.HasValue Then
            ' 2 Or 1 Or 32 = 35 (&H23). This must name the same three properties that the
            ' condition mask covers.
            m_VersionOrGreaterTypeMask = VER_MAJORVERSION Or VER_MINORVERSION Or VER_SERVICEPACKMAJOR
        End If

        ' Both caches hold values here, assigned just above if they were empty.
        Return NativeMethods.VerifyVersionInfo(m_OSInfoEx,
                                               m_VersionOrGreaterTypeMask.Value,
                                               m_VersionOrGreaterMask.Value)

    End Function

    ''' <summary>
    ''' Looks up the entry for OS and queries Windows only if that entry has no stored result yet.
    ''' </summary>
    Public Shared Function IsWindowsVersionOrGreater(ByVal OS As WindowsOS) As Boolean

        Try
            ' to improve speed, store the results in the dictionary
            Dim m_OsFromDict As OsEntry = m_DictionaryOfOS.Item(OS)
            ' OsEntry is a class, so the object taken from the dictionary is the stored instance
            ' and setting MatchesOrGreater on it updates the cache. If OsEntry became a Structure,
            ' Item would return a copy and the result would never be kept.
            If Not m_OsFromDict.MatchesOrGreater.HasValue Then
                ' Argument types UInteger, UInteger, UShort select the private overload, not this
                ' one.
                m_OsFromDict.MatchesOrGreater = IsWindowsVersionOrGreater(m_OsFromDict.MajorVersion,
                                                                          m_OsFromDict.MinorVersion,
                                                                          m_OsFromDict.ServicePackMajor)
            End If

            Return CType(m_OsFromDict.MatchesOrGreater, Boolean)
        Catch ex As KeyNotFoundException
            ' An enum value with no dictionary entry, such as CType(99, WindowsOS), surfaces as
            ' ArgumentException. The KeyNotFoundException is not kept as the inner exception.
            Throw New ArgumentException("Unbekanntes Betriebssystem!")
        End Try

    End Function


End Class

''' <summary>
''' Implements a single entry in the dictionary.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class OsEntry
    ''' <summary>
    ''' The version fields are set only by the constructor, because their setters are private. Only
    ''' MatchesOrGreater changes after construction.
    ''' </summary>
    Private m_MajorVersion As UInteger
    Private m_MinorVersion As UInteger
    Private m_ServicePackMajorVersion As UShort

    Private m_MatchesOrGreater As Boolean?

    Public Sub New(ByVal MajorVersion As UInteger,
                   ByVal MinorVersion As UInteger,
                   ByVal ServicePackMajorVersion As UShort)

        m_MajorVersion = MajorVersion
        m_MinorVersion = MinorVersion
        m_ServicePackMajorVersion = ServicePackMajorVersion

    End Sub

    ''' <summary>
    ''' The major version number of the operating system. For more information, see OSVERSIONINFOEX.
    ''' </summary>
    ''' <value>The major version number.</value>
    ''' <remarks></remarks>
    Public Property MajorVersion As UInteger
        Get
            Return m_MajorVersion
        End Get
        Private Set(value As UInteger)
            m_MajorVersion = value
        End Set
    End Property

    ''' <summary>
    ''' The minor version number of the operating system. For more information, see OSVERSIONINFOEX.
    ''' </summary>
    ''' <value>The minor version number.</value>
    ''' <remarks></remarks>
    Public Property MinorVersion As UInteger
        Get
            Return m_MinorVersion
        End Get
        Private Set(value As UInteger)
            m_MinorVersion = value
        End Set
    End Property

    ''' <summary>
    ''' The major version number of the service pack installed on the system. For more information, see OSVERSIONINFOEX.
    ''' </summary>
    ''' <value>The service pack major version number.</value>
    ''' <remarks></remarks>
    Public Property ServicePackMajor As UShort
        Get
            Return m_ServicePackMajorVersion
        End Get
        Private Set(value As UShort)
            m_ServicePackMajorVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing means Windows has not been asked yet. IsWindowsVersionOrGreater fills it on the
    ''' first lookup of this entry.
    ''' </summary>
    Public Property MatchesOrGreater As Boolean?
        Get
            Return m_MatchesOrGreater
        End Get
        Set(value As Boolean?)
            m_MatchesOrGreater = value
        End Set
    End Property

End Class
