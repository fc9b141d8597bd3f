// Stand-in for the controller's Monitor.dll plug-in. The real plug-in talks to the controller (a
// device) over LAN or serial; this one keeps the controller's variables, force values and run state
// in memory, so that code loading it through Utils.LoadMonitorDll runs. It has no password.
using System;
using System.Collections.Generic;
using BradeVel.Monitor.Interface;

namespace Designer.Monitor
{
    public class MonitorDll : IMonitorDll
    {
        readonly Dictionary<string, object> values = new Dictionary<string, object>();
        readonly Dictionary<string, ForceValue> forces = new Dictionary<string, ForceValue>();
        CtrlState state = CtrlState.Stop;
        byte[] logic = new byte[0];

        /// <summary>A variable is named by its access ticket (empty for none), device and address.</summary>
        static string Key(byte[] ticket, object device, object address)
        {
            return BitConverter.ToString(ticket ?? new byte[0]) + "/" + device + "/" + address;
        }

        object Read(string key)
        {
            object value;
            return values.TryGetValue(key, out value) ? value : 0;
        }

        object[] ReadRange(byte[] ticket, object device, int start, int end)
        {
            List<object> list = new List<object>();
            for (int i = start; i <= end; i++)
            {
                list.Add(Read(Key(ticket, device, i)));
            }
            return list.ToArray();
        }

        void WriteRange(byte[] ticket, object device, int start, object[] data)
        {
            for (int i = 0; i < data.Length; i++)
            {
                values[Key(ticket, device, start + i)] = data[i];
            }
        }

        public void InitMonitor(UInt16 usMonitorMode, bool bTransLAN, string strIPAddress, int nPort, int nCycle, int nRetry) { }
        public void ConnectAGP() { }
        public void CreateCtrlServer(ErrorHandler onErrorFunc) { }
        public PasswordState IsExistPassword() { return PasswordState.PassNone; }
        public PasswordLevel GetPasswordLevel(string strUserID, string strPassword) { return PasswordLevel.OnlineEdit; }

        public void GetVersions(out string strID, out string strVersion)
        {
            strID = GetType().FullName;
            strVersion = GetType().Assembly.GetName().Version.ToString();
        }

        public void GetRUNFile(ScreenStruct[] screenInfoArray, out byte[][] byPrjDataArray)
        {
            byPrjDataArray = new byte[screenInfoArray.Length][];
            for (int i = 0; i < screenInfoArray.Length; i++)
            {
                byPrjDataArray[i] = logic;
            }
        }

        public ICurrentTable StartMonitor() { return new CurrentTable(this); }
        public void CreateMonitorThread() { }

        public void EndMonitor(ResetMonitor reset)
        {
            if (reset == ResetMonitor.All)
            {
                values.Clear();
                forces.Clear();
            }
        }

        public void ChangeCurrentValue(byte[] byAccessTicket, byte byDevcode, int nDevNum, object[] WriteDataArray) { WriteRange(byAccessTicket, byDevcode, nDevNum, WriteDataArray); }
        public void ChangeCurrentValueArray(byte[] byAccessTicket, byte byDevcode, int nStartArrayNo, int nEndArrayNo, object[] WriteDataArray) { WriteRange(byAccessTicket, byDevcode, nStartArrayNo, WriteDataArray); }
        public void ChangeCurrentValueStructMember(byte[] byAccessTicket, byte byDevcode, int nStrID, object WriteData) { values[Key(byAccessTicket, byDevcode, "S" + nStrID)] = WriteData; }
        public void ChangeCurrentValueSymbol(byte[] byAccessTicket, int nDataSize, object WriteData) { values[Key(byAccessTicket, "", 0)] = WriteData; }
        public void ChangeCurrentValueSymbolArray(byte[] byAccessTicket, int nDataSize, int nStartArrayNo, int nEndArrayNo, object[] WriteDataArray) { WriteRange(byAccessTicket, "", nStartArrayNo, WriteDataArray); }
        public void ChangeForceValue(byte byDevCode, ushort uAddress, ForceValue force) { forces[byDevCode + "/" + uAddress] = force; }
        public void ChangeCtrlState(CtrlState state) { this.state = state; }
        public void ReadVarData(byte[] byAccsessTicket, byte byDevcode, int nDevNum, out object[] ReadDataArray) { ReadDataArray = ReadRange(byAccsessTicket, byDevcode, nDevNum, nDevNum); }
        public void ReadVarDataArray(byte[] byAccsessTicket, byte byDevcode, int nStartArrayNo, int nEndArrayNo, out object[] ReadDataArray) { ReadDataArray = ReadRange(byAccsessTicket, byDevcode, nStartArrayNo, nEndArrayNo); }
        public void ReadVarDataStructMember(byte[] byAccsessTicket, byte byDevcode, int nStrID, out object ReadData) { ReadData = Read(Key(byAccsessTicket, byDevcode, "S" + nStrID)); }
        public void ReadVarDataSymbol(byte[] byAccsessTicket, int nDataSize, out object ReadData) { ReadData = Read(Key(byAccsessTicket, "", 0)); }
        public void ReadVarDataSymbolArray(byte[] byAccsessTicket, int nDataSize, int nStartArrayNo, int nEndArrayNo, out object[] ReadDataArray) { ReadDataArray = ReadRange(byAccsessTicket, "", nStartArrayNo, nEndArrayNo); }

        public void ReadVarBlock(byte byDevcode, out object[] ReadDataBlock)
        {
            List<object> list = new List<object>();
            foreach (KeyValuePair<string, object> item in values)
            {
                if (item.Key.Split('/')[1] == byDevcode.ToString())
                {
                    list.Add(item.Value);
                }
            }
            ReadDataBlock = list.ToArray();
        }

        public OnlineEditState StartOnlineEdit() { return OnlineEditState.Success; }
        public void WriteLogicData(byte[] byLogicData, ScreenStruct[] ssVarScreens, byte[] byVarTableData, byte[] byInitialTableData) { logic = byLogicData; }
        public void CancelOnlineEdit() { }

        /// <summary>The table StartMonitor hands out: it reads the stand-in's own state.</summary>
        class CurrentTable : ICurrentTable
        {
            readonly MonitorDll owner;

            public CurrentTable(MonitorDll owner) { this.owner = owner; }

            public void SetCurrentValue(byte[] byCurrentValue) { owner.WriteRange(null, (byte)0, 0, Array.ConvertAll(byCurrentValue, b => (object)b)); }
            public object GetCurrentValue(byte byDevice, ushort uAddress) { return owner.Read(Key(null, byDevice, (int)uAddress)); }
            public void SetForceValue(byte[] byForceValue) { for (int i = 0; i < byForceValue.Length; i++) owner.forces["0/" + i] = (ForceValue)byForceValue[i]; }

            public ForceValue GetForceValue(byte byDevice, UInt16 uAddress)
            {
                ForceValue force;
                return owner.forces.TryGetValue(byDevice + "/" + uAddress, out force) ? force : ForceValue.None;
            }

            public CtrlState GetCtrlState() { return owner.state; }
            public bool GetIOState() { return owner.state != CtrlState.IODisable; }
            public bool GetForceState() { return owner.state == CtrlState.ForceEnable; }
            public int GetForceCount() { return owner.forces.Count; }
            public CtrlErrState GetErrorState() { return CtrlErrState.NoError; }
            public bool GetFaultRunSwitchState() { return false; }
        }
    }
}
