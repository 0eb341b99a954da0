' Stand-in for the Windows Scripting runtime (COM FileSystemObject), which Mono can't have.
' Only what the licence check reads: the drive list, each drive's letter and serial number.
' The volume that holds the root file system is drive "C"; its serial number is the file
' system id that statvfs reports for "/", so it is the same on every run on this machine.
Namespace Global.Scripting

    Public Interface FileSystemObject
        ReadOnly Property Drives() As Drives
    End Interface

    Public Class FileSystemObjectClass
        Implements FileSystemObject

        Public ReadOnly Property Drives() As Drives Implements FileSystemObject.Drives
            Get
                Return New Drives
            End Get
        End Property
    End Class

    Public Class Drives
        Implements IEnumerable

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim volume As Mono.Unix.Native.Statvfs
            Mono.Unix.Native.Syscall.statvfs("/", volume)
            Return New Drive() {New Drive("C", BitConverter.ToInt32(BitConverter.GetBytes(volume.f_fsid), 0))}.GetEnumerator()
        End Function
    End Class

    Public Class Drive
        Private ReadOnly mLetter As String
        Private ReadOnly mSerial As Integer

        Public Sub New(ByVal letter As String, ByVal serial As Integer)
            mLetter = letter
            mSerial = serial
        End Sub

        Public ReadOnly Property DriveLetter() As String
            Get
                Return mLetter
            End Get
        End Property

        Public ReadOnly Property SerialNumber() As Integer
            Get
                Return mSerial
            End Get
        End Property
    End Class

End Namespace
