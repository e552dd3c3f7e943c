' Stand-in for the Helper.Functions._2005 library, which can't be had here: the file log with detail
' levels, reading HKCU/HKLM values with a default, and the error display.
Namespace Helper.Functions._2005.Logging

    Public Class Logger
        Public Enum DetailLevel
            Minimal = 1
            Normal = 2
            All = 3
        End Enum

        Private logFile As String
        Private highestLevel As Integer
        Private maxSizeKB As Integer

        ''' <summary>Sets the log file, the highest level that is written and the size in KB past which the file starts over.</summary>
        Public Sub InitializeLog(ByVal FileName As String, ByVal Level As Integer, ByVal MaxSizeKB As Integer)
            logFile = FileName
            highestLevel = Level
            Me.maxSizeKB = MaxSizeKB
        End Sub

        ''' <summary>Appends a line to the log when Level is within the level set; never throws.</summary>
        Public Sub Log(ByVal Source As String, ByVal Message As String, ByVal Level As DetailLevel)
            If logFile Is Nothing OrElse Level > highestLevel Then Return
            Try
                If File.Exists(logFile) AndAlso New FileInfo(logFile).Length > maxSizeKB * 1024L Then File.Delete(logFile)
                File.AppendAllText(logFile, String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2}: {3}{4}", Now, Level, Source, Message, Environment.NewLine))
            Catch ex As IOException
            End Try
        End Sub
    End Class

End Namespace

Namespace Helper.Functions._2005.RegistryInterface

    Public Class RegistryInterface
        Public Enum RegistryType
            CurrentUser
            LocalMachine
        End Enum

        Private ReadOnly root As RegistryKey

        Public Sub New(ByVal Type As RegistryType)
            root = If(Type = RegistryType.CurrentUser, Registry.CurrentUser, Registry.LocalMachine)
        End Sub

        ''' <summary>The value ValueName under KeyPath, or DefaultValue when the key or value is missing.</summary>
        Public Function ReadValue(ByVal KeyPath As String, ByVal ValueName As String, ByVal DefaultValue As Object) As Object
            Using key As RegistryKey = root.OpenSubKey(KeyPath)
                Return If(key Is Nothing, DefaultValue, key.GetValue(ValueName, DefaultValue))
            End Using
        End Function
    End Class

End Namespace

Namespace Helper.Functions._2005.ErrorDetail

    ''' <summary>The error display; the add-in makes one and calls none of its members.</summary>
    Public Class DisplayError
    End Class

End Namespace
