' Module for checking the disc serial number and the registration
Module ModHard
  Private Const SND_ASYNC As Integer = &H1

  ''' <summary>
  ''' ANSI entry point; the serial number, maximum component length and flags come back through the
  ''' ByRef integers.
  ''' </summary>
  Public Declare Function GetVolumeInformation Lib "Kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer

  ''' <summary>
  ''' Returns the volume serial number of drive C:. The API's return value is ignored, so a failed
  ''' call returns 0, SerNum's default.
  ''' </summary>
  Function HardSerial() As Integer

    Dim src As String
    Dim dest As String
    Dim SerNum As Integer
    Dim null1 As Integer
    Dim null2 As Integer
    Dim Root As String

    src = Space(250)
    dest = Space(250)
    Root = "C:\"
    Call GetVolumeInformation(Root, src, 255, SerNum, null2, null1, dest, 255)

    HardSerial = SerNum

  End Function

  ''' <summary>
  ''' Checks the stored registration name and number with clsValidator; missing settings default to
  ''' "Unregistered" and an empty number. Exceptions are swallowed, which leaves result False unless
  ''' validation had already returned.
  ''' </summary>
  Public Function CheckReg(ByRef msg As Boolean) As Boolean

    Dim result As Boolean = False
    Dim ValFormula As clsValidator = New clsValidator

    Try
      Dim regname As String = GetSetting(My.Application.Info.Title, "Registration", "RegName", "Unregistered")
      Dim regnum As String = GetSetting(My.Application.Info.Title, "Registration", "RegNum", "")

      result = ValFormula.SerialValidation(regname, regnum)

      If msg = True AndAlso result = False Then
        MessageBox.Show("Feature not available in demo mode", "Software Not Registered")
      End If
      ValFormula = Nothing
    Catch ex As Exception
    End Try

    Return result

  End Function
End Module
