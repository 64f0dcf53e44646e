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
        private void Init()
        {
            IConnectionPoint iconnectionPoint = null;
            Guid guid = new Guid(new byte[]
			{
				79,
				207,
				155,
				247,
				48,
				140,
				213,
				17,
				142,
				56,
				0,
				2,
				68,
				4,
				120,
				123
			});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref guid, out iconnectionPoint);
            this.m_ConnectionPoint = iconnectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        public _IZenlanoCalcDataEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    public enum ANGLE_TYPE
    {
        DEGREE,
        RADIAN,
    }
    public enum DIRECT_TYPE
    {
        R_DIRECT,
        L_DIRECT,
        U_DIRECT,
    }
}
