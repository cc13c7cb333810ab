' Gives the project shared access to the GBasic, GData and GSale libraries. Each accessor creates
' its library's global object on first use and returns that object's inner instance.
Option Strict Off
Option Explicit On

Module UpgradeSupport
	
	''' <summary>
	''' Creating this default instance also creates the shared GGUISaleI object when the module is
	''' initialized.
	''' </summary>
	Friend GUISaleGlobal_definst As GUISaleGlobal = New GUISaleGlobal()
	
    Private _myGBasic As GBasic.GBGlobal
    Private _myGData As GData.GDGlobal
    Private _myGSale As GSale.GSLGlobal

    Public ReadOnly Property MyGBasic() As GBasic.GGBasic
        Get
            If _myGBasic Is Nothing Then
                _myGBasic = New GBasic.GBGlobal
            End If
            MyGBasic = _myGBasic.GB
        End Get
    End Property

    Public ReadOnly Property MyGData() As GData.GGData
        Get
            If _myGData Is Nothing Then
                _myGData = New GData.GDGlobal
            End If
            MyGData = _myGData.GD
        End Get
    End Property

    Public ReadOnly Property MyGSale() As GSale.GGSale
        Get
            If _myGSale Is Nothing Then
                _myGSale = New GSale.GSLGlobal
            End If
            MyGSale = _myGSale.GSL
        End Get
    End Property

End Module
