// Stand-in for the OmniRig COM server (OmniRigX, RigX, RigParamX, RigStatusX, IOmniRigXEvents), a
// rig-control host program that is not to be had here. Plain stand-in with no radio: both rigs
// report ST_NOTCONFIGURED, no parameter is readable or writeable, a value written is kept and read
// back, and event sinks can be advised and unadvised through the connection point.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;

namespace OmniRig
{
    [Flags]
    public enum RigParamX
    {
        PM_UNKNOWN = 1, PM_FREQ = 1 << 1, PM_FREQA = 1 << 2, PM_FREQB = 1 << 3,
        PM_VFOAA = 1 << 4, PM_VFOAB = 1 << 5, PM_VFOBA = 1 << 6, PM_VFOBB = 1 << 7, PM_VFOA = 1 << 8, PM_VFOB = 1 << 9,
        PM_RX = 1 << 10, PM_TX = 1 << 11,
        PM_CW_U = 1 << 12, PM_CW_L = 1 << 13, PM_SSB_U = 1 << 14, PM_SSB_L = 1 << 15, PM_DIG_U = 1 << 16, PM_DIG_L = 1 << 17,
        PM_AM = 1 << 18, PM_FM = 1 << 19
    }

    public enum RigStatusX { ST_NOTCONFIGURED, ST_DISABLED, ST_PORTBUSY, ST_NOTRESPONDING, ST_ONLINE }

    public interface IOmniRigXEvents
    {
        void VisibleChange();
        void RigTypeChange(int RigNumber);
        void StatusChange(int RigNumber);
        void ParamsChange(int RigNumber, int Params);
        void CustomReply(int RigNumber, object Command, object Reply);
    }

    public class RigX
    {
        public RigStatusX Status => RigStatusX.ST_NOTCONFIGURED;
        public int ReadableParams => 0;
        public int WriteableParams => 0;
        public int Freq { get; set; }
        public int FreqA { get; set; }
        public int FreqB { get; set; }
        public RigParamX Mode { get; set; } = RigParamX.PM_UNKNOWN;
        public RigParamX Vfo { get; set; } = RigParamX.PM_UNKNOWN;
        public RigParamX Tx { get; set; } = RigParamX.PM_RX;
        public bool IsParamReadable(RigParamX param) => (ReadableParams & (int)param) != 0;
        public bool IsParamWriteable(RigParamX param) => (WriteableParams & (int)param) != 0;
        public int GetRxFrequency() => Freq;
    }

    public class OmniRigX : IConnectionPointContainer, IConnectionPoint
    {
        private readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
        private int nextCookie = 1;

        public RigX Rig1 { get; } = new RigX();
        public RigX Rig2 { get; } = new RigX();
        public bool DialogVisible { get; set; }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            ppCP = riid == typeof(IOmniRigXEvents).GUID ? this : null;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { ppEnum = null; }
        public void GetConnectionInterface(out Guid pIID) { pIID = typeof(IOmniRigXEvents).GUID; }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
        /// <summary>
        /// Sinks are only stored in the dictionary; nothing in this stub ever calls them. So no
        /// StatusChange, ParamsChange or other event reaches an advised client, while the OmniRig
        /// server fires them when a rig's state changes.
        /// </summary>
        public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = nextCookie++; sinks[pdwCookie] = pUnkSink; }
        public void Unadvise(int dwCookie) { sinks.Remove(dwCookie); }
        public void EnumConnections(out IEnumConnections ppEnum) { ppEnum = null; }
    }
}
