/*
 * Declares managed bindings for a COM component: a dual, dispatchable interface of geometry
 * calculations, two enums passed to its angle calls, and the connection-point plumbing for its
 * event interface. Every interface method returns void, so results come back through separate
 * _GetResult calls, as out values or through objects passed in. The event interface has no
 * members, so the provider and sink helper hold only connection state.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Security;

namespace GarriRel
{
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IZenlanoCalcDataEvents_SinkHelper : _IZenlanoCalcDataEvents
    {
        /// <summary>
        /// Holds the cookie that IConnectionPoint.Advise hands back for a connection; zero means no
        /// connection has been recorded.
        /// </summary>
        public int m_dwCookie;
        internal _IZenlanoCalcDataEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
        }
    }

    internal sealed class _IZenlanoCalcDataEvents_EventProvider : _IZenlanoCalcDataEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Needs the container set by the constructor, since the connection point is looked up on
        /// it by the event interface's GUID; the sink helper list starts empty here.
        /// </summary>
        private void Init()
        {
            Guid guid = typeof(_IZenlanoCalcDataEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref guid, out this.m_ConnectionPoint);
            this.m_aEventSinkHelpers = new ArrayList();
        }
        public _IZenlanoCalcDataEvents_EventProvider(object container)
        {
            // The cast throws InvalidCastException when the object passed in does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Init reads this GUID through typeof(...).GUID to find the matching connection point.
    /// </summary>
    [Guid("F79BCF4F-8C30-11D5-8E38-00024404787B")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _IZenlanoCalcDataEvents
    {
    }

    /// <summary>
    /// Ties the event interface to its source interface and provider class, so the runtime builds a
    /// provider when a handler is attached.
    /// </summary>
    [ComEventInterface(typeof(_IZenlanoCalcDataEvents), typeof(_IZenlanoCalcDataEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _IZenlanoCalcDataEvents_Event
    {
    }

    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IZenlanoCalcData3
    {
        void GetErrReport(out int errRep);
        void SetPoint(int indexNo, object pIPointData);
        void CalcPoint_CrossCircleLine(object pICircle, object pILineData);
        void CalcPoint_CrossCircle(object pICircle1, object pICircle2);
        void CalcPoint_CrossLine(object pILineData1, object pILineData2);
        void CalcPoint_GetResult(out int npCnt, object pIPos1, object pIPos2);
        void CalcLine_Robust(int num, double dWeight);
        void CalcCircle_Robust(int num, double dWeight);
        void CalcCircle_GetResult(object pIFvCircle);
        void CalcEllipse_Robust(int num, double dWeight);
        void CalcEllipse_GetResult(object pIFvEllipse);
        void CalcDistance_PointToLine(object pIPointData, object pILineData);
        void CalcDistance_PluralPoint(int count);
        void CalcDistance_GetResult(out double dDistance);
        void CalcLine_PointToLine(object pIPointData, object pILineData);
        void CalcLine_TwoLineCenter(object pILineData1, object pILineData2);
        void CalcLine_TangentLine(object pIPointData, object pIFvCircle);
        void CalcLine_GetResult(object pIFvLine);
        void CalcLine_TwoPoint(object pIPointData1, object pIPointData2);
        void CalcAngle_ForLineData(object pILineData, DIRECT_TYPE newDirect);
        void CalcAngle_GetResult(out double dAngle, ANGLE_TYPE newVal);
        void CalcAngle_CrossLine(object pILineData1, object pILineData2);
    }

    /// <summary>
    /// Members take the implicit values DEGREE = 0 and RADIAN = 1, and these integers cross the COM
    /// boundary, so reordering them changes what the component receives.
    /// </summary>
    public enum ANGLE_TYPE
    {
        DEGREE,
        RADIAN,
    }
    /// <summary>
    /// Implicit values R_DIRECT = 0, L_DIRECT = 1 and U_DIRECT = 2 are what CalcAngle_ForLineData
    /// passes through, so the order must stay fixed.
    /// </summary>
    public enum DIRECT_TYPE
    {
        R_DIRECT,
        L_DIRECT,
        U_DIRECT,
    }
}
