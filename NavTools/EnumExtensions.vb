Imports System.ComponentModel.DataAnnotations
Imports System.Reflection

Public Module EnumExtensions
    ''' <summary>
    ''' Returns the Description of the member's DisplayAttribute. If reading it throws, for
    ''' example when the attribute is missing, the member name (or the value's text form) is returned instead.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function GetLocalizedDescription(EnumValue As [Enum]) As String
        Dim member As MemberInfo = EnumValue.GetType().GetMember(EnumValue.ToString).FirstOrDefault()
        Try
            Dim displayAttribute = member.GetCustomAttribute(Of DisplayAttribute).GetDescription()

            Return displayAttribute
        Catch
            Return If(member?.Name, EnumValue.ToString)
        End Try
    End Function
End Module
