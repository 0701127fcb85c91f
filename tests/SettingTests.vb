Imports OBSAVO.CYTEREL.CSH.SAPBLL

Public Class SettingTests

    <Fact>
    Public Sub EachProcessAddressReadsBackAndTimeOutHasItsFloor()
        ' Each setter keeps its own address, so reading all four back shows that none overwrites
        ' another.
        Setting.WSSetting.SetWSGRProcess("http://localhost:6642/GR.asmx")
        Setting.WSSetting.SetWSGIProcess("http://localhost:6642/GI.asmx")
        Setting.WSSetting.SetWSGTProcess("http://localhost:6642/GT.asmx")
        Setting.WSSetting.SetWSOTProcess("http://localhost:6642/OT.asmx")
        Assert.Equal("http://localhost:6642/GR.asmx", Setting.WSSetting.GetWSGRProcess())
        Assert.Equal("http://localhost:6642/GI.asmx", Setting.WSSetting.GetWSGIProcess())
        Assert.Equal("http://localhost:6642/GT.asmx", Setting.WSSetting.GetWSGTProcess())
        Assert.Equal("http://localhost:6642/OT.asmx", Setting.WSSetting.GetWSOTProcess())

        ' WSTimeOut has a floor of 150000: setting 60000 reads back as 150000, while 200000 is
        ' above the floor and is kept.
        Setting.WSSetting.WSTimeOut = 60000
        Assert.Equal(150000, Setting.WSSetting.WSTimeOut)
        Setting.WSSetting.WSTimeOut = 200000
        Assert.Equal(200000, Setting.WSSetting.WSTimeOut)
    End Sub

End Class
