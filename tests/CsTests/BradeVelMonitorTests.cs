/*
 * Checks the BradeVel monitor types. The counter, timer, PID, date and time structs parse
 * comma-separated text and print it back, and date and time compare and hash by their fields. The
 * monitor plug-in is loaded from a folder, and the monitor exception keeps its code and arguments.
 * Each test builds its own values, so none depends on another.
 */
using System;
using System.IO;
using BradeVel.Monitor;
using BradeVel.Monitor.Interface;
using Xunit;

public class BradeVelMonitorTests
{
    [Fact]
    public void StructsParseCommaTextAndPrintIt()
    {
        // Fields are trimmed and ON/OFF is matched whatever the case, so " on " gives True and
        // "off" gives False; the test expects the unmatched "x" to print False.
        Assert.Equal("PV:10 CV:3 Q:True QD:False QU:True UP:False R:False",
            new CounterStruct("10,3, on ,OFF,ON,off,x").ToString());
        Assert.Equal("PT:500 ET:120 TB:1 Q:False TI:True R:False", new TimerStruct("500,120,1,OFF,ON,OFF").ToString());
        // Unlike the counter and timer, the PID struct prints its flags as ON or OFF, so "on" and
        // "On" both show ON.
        Assert.Equal("KP:1 TR:2 TD:3 PA:4 BA:5 ST:6 Q:ON UO:OFF TO:ON PF:OFF IF:ON",
            new PIDStruct("1,2,3,4,5,6,ON,OFF,on,OFF,On").ToString());
        Assert.Equal("YR:2024 MO:2 DAY:29", new DateStruct("2024,2,29").ToString());
        Assert.Equal("HR:23 MIN:59 SEC:1 MS:250", new TimeStruct("23,59,1,250").ToString());
        // A non-numeric number field fails with FormatException, while a timer given three of its
        // six fields fails with IndexOutOfRangeException.
        Assert.Throws<FormatException>(() => new CounterStruct("a,1,ON,ON,ON,ON,ON"));
        Assert.Throws<IndexOutOfRangeException>(() => new TimerStruct("1,2,3"));
    }

    [Fact]
    public void DateComparesAndHashesByItsFields()
    {
        DateStruct date = new DateStruct("100,5,7");
        Assert.True(date.Equals(new DateStruct("100,5,7")));
        Assert.False(date.Equals(new DateStruct("100,5,8")));
        Assert.False(date.Equals(null));
        Assert.False(date.Equals("100,5,7"));
        // 100 is 0x64, so the expected hash puts year, month and day in successive bytes.
        Assert.Equal(0x00640507, date.GetHashCode());
        // The years are equal, so the expected -2 is the month difference 3 − 5 rather than just a
        // sign.
        Assert.Equal(-2, new DateStruct("2000,3,31").CompareTo(new DateStruct("2000,5,1")));
        Assert.True(new DateStruct("2001,1,1").CompareTo((object)new DateStruct("2000,12,31")) > 0);
        Assert.Equal(1, date.CompareTo(null));
        Assert.Throws<ArgumentException>(() => date.CompareTo((object)new TimeStruct("1,2,3,4")));
    }

    [Fact]
    public void TimeComparesAndHashesByItsFields()
    {
        TimeStruct time = new TimeStruct("1,2,3,0");
        Assert.True(time.Equals(new TimeStruct("1,2,3,0")));
        Assert.False(time.Equals(new TimeStruct("1,2,3,256")));
        // 256 ms hashes like 0 ms because the expected 0x01020300 holds only the low byte of the
        // millisecond field, so equal hashes do not imply Equals.
        Assert.Equal(time.GetHashCode(), new TimeStruct("1,2,3,256").GetHashCode());
        Assert.Equal(0x01020300, time.GetHashCode());
        Assert.True(time.CompareTo(new TimeStruct("1,2,4,0")) < 0);
        // A negative millisecond value still parses, and 0 ms sorts after -5 ms.
        Assert.True(time.CompareTo((object)new TimeStruct("1,2,3,-5")) > 0);
        Assert.Equal(0, time.CompareTo((object)new TimeStruct("1,2,3,0")));
        Assert.Equal(1, time.CompareTo(null));
        Assert.Throws<ArgumentException>(() => time.CompareTo((object)"1,2,3,0"));
    }

    [Fact]
    public void LoadMonitorDllLoadsThePlugInOfTheFolder()
    {
        IMonitorDll monitor = Utils.LoadMonitorDll(AppDomain.CurrentDomain.BaseDirectory);
        // The base directory must hold the plug-in assembly; a fresh empty temp folder makes the
        // load fail with FileNotFoundException.
        Assert.Equal("Designer.Monitor.MonitorDll", monitor.GetType().FullName);

        string empty = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(empty);
        Assert.Throws<FileNotFoundException>(() => Utils.LoadMonitorDll(empty));
    }

    [Fact]
    public void MonitorDllExceptionCarriesCodeAndArgs()
    {
        object[] args = { "PLC1", 3 };
        MonitorDllException e = new MonitorDllException((UInt64)ExceptionNo.GetVarData, args);
        // The code is kept as given, and Args is the very array passed in.
        Assert.Equal(16UL, e.uErrorCode);
        Assert.Same(args, e.Args);
    }
}
