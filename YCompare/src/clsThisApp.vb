''' <summary>
''' Gathers facts about the running program once, in the constructor: the app domain's base folder,
''' the executing assembly's file name and version, that file name up to its first dot, and the
''' machine name. The read-only properties just return the stored values. Any exception is caught
''' and its number, source and description go to dy_sErrorMessage, and fields not yet assigned stay
''' Nothing.
''' </summary>
Public Class clsThisApp

    Private mAppPath As String

    Private mExeName As String

    Private mExeVersion As String

    Private mLocalPCName As String

    Private mPrgName As String

    Sub New()

        Try
            With AppDomain.CurrentDomain
                mAppPath = .SetupInformation.ApplicationBase
            End With

            mExeName = IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)

            Dim nSplit = Split(mExeName, ".", Compare:=CompareMethod.Binary)
            ' Text before the first dot, e.g. "YCompare.exe" gives "YCompare"; a name without a
            ' dot is kept whole.
            mPrgName = nSplit(0)

            mLocalPCName = System.Environment.MachineName

            mExeVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
        Catch
            dy_sErrorMessage = Err.Number & " - " & Err.Source & " - " & Err.Description
        End Try

    End Sub

    Public ReadOnly Property LocalPCName() As String
        Get
            Return Me.mLocalPCName
        End Get
    End Property

    Public ReadOnly Property ExeVersion() As String
        Get
            Return Me.mExeVersion
        End Get
    End Property

    Public ReadOnly Property AppPath() As String
        Get
            Return Me.mAppPath
        End Get
    End Property

    Public ReadOnly Property ExeName() As String
        Get
            Return Me.mExeName
        End Get
    End Property

    Public ReadOnly Property PrgName() As String
        Get
            Return Me.mPrgName
        End Get
    End Property

End Class
