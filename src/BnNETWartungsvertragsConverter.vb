' Opens the UI.WartungsvertragsConverter form with a given clsBnNETInit and implements IBnInit.
' Every Init overload ends up storing the app path, login info and EigeneGrundDaten flag in the
' imported AppPath, LoginInfo and EigeneGrundDaten members.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Basics.bnNETBasis

Public Class BnNETWartungsvertragsConverter : Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

    Public Function ShowWartungsvertragsConverter(bModal As Boolean, ByRef sparam As String, Init As clsBnNETInit) As Boolean
        Try
            Dim WartungsvertragsConverter As New UI.WartungsvertragsConverter
            WartungsvertragsConverter._Init = Init
            ' The modal path blocks until the dialog closes, so the form can be disposed right
            ' after; the non-modal form stays open and is not disposed here.
            If bModal = True Then
                WartungsvertragsConverter.ShowDialog()
                WartungsvertragsConverter.Dispose()
            Else
                WartungsvertragsConverter.Show()
            End If
        Catch ex As Exception
            ' Display errors are logged with a hand icon and not rethrown, so the function still
            ' reaches Return True.
            clsBnNETErrorLog.ErrorLog(ex, "bnNETWartungsVertragsConverter",
                                      "Fehler bei der Anzeige des bnNETWartungsvertragsConverters" & vbNewLine & ex.Message,
                                      MessageBoxIcon.Hand)
        End Try
        Return True
    End Function


    Private _disposedValue As Boolean

#Region "Init"
    ''' <summary>
    ''' Passes the values AppPath, LoginInfo and EigeneGrundDaten already hold, not values from
    ''' oInit, to the four-argument overload.
    ''' </summary>
    Public Function Init(oInit As clsBnNETInit) As Boolean Implements IBnInit.Init
        Return Init(AppPath, LoginInfo, EigeneGrundDaten, "")
    End Function
    Public Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean Implements IBnInit.Init
        Return Init(AppPath, LoginInfo, EigeneGrundDaten, sParam)
    End Function
    Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean Implements IBnInit.Init
        Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
    End Function
    ''' <summary>
    ''' The other overloads all end here; this one assigns the three values and returns True.
    ''' </summary>
    Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements IBnInit.Init
        AppPath = sAppPath
        LoginInfo = sLoginInfo
        EigeneGrundDaten = bEigeneGrundDaten

        Return True
    End Function


#End Region

#Region "IDisposable Support"

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' _disposedValue turns every Dispose call after the first into a no-op.
        If Not Me._disposedValue Then
            If disposing Then
            End If
            Me._disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IBnInit.Dispose
        Dispose(True)
    End Sub
#End Region
End Class
