Imports System.IO
Imports System.Reflection

''' <summary>
''' Shared settings filled by DBConnect. Every field stays Nothing until a config line has been
''' read.
''' </summary>
Public Class Config
    Public Shared strDBServer As String
    Public Shared strDBName As String
    Public Shared strDBLogin As String
    Public Shared strDBPassword As String
    Public Shared strDesignatedCrib As String
    Public Shared strDeviceMode As String
    Public Shared strTimeOut As String

    Public Shared Sub DBConnect()

        Dim strAppPath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)

        ' * if config.txt exists, read server, database, login and password data
        If File.Exists(strAppPath & "\config.txt") Then
            ' * create object, open config.txt
            Dim objReader As StreamReader = File.OpenText(strAppPath & "\config.txt")

            ' * pipe divided
            Dim arrFields() As String

            ' * parse through the config file
            While objReader.Peek <> -1

                Dim strConfig As String = objReader.ReadLine
                ' Each line needs at least seven pipe-separated fields or the assignments below
                ' throw. Later lines overwrite earlier ones, so the last line wins.
                arrFields = strConfig.Split("|"c)

                ' * connect to DB
                strDBServer = arrFields(0)
                strDBName = arrFields(1)
                strDBLogin = arrFields(2)
                strDBPassword = arrFields(3)
                strDesignatedCrib = arrFields(4)
                strDeviceMode = arrFields(5)
                strTimeOut = arrFields(6)

            End While

            ' * close config.txt
            objReader.Close()

            ' * if config.txt doesn't exist, display messagebox "Config file does not exist."
        Else
            ' The settings keep their previous values and the caller carries on.
            MsgBox("Config file does not exist.")
        End If
    End Sub

End Class
