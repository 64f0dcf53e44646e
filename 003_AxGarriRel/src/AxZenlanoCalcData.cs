/*
 * Exposes the calculation-data operation library as a Windows Forms control that callers drive one
 * call at a time. Each public method checks that the library object is present and passes its
 * arguments straight through. Two overloads add defaults: the rightward direction for line angles
 * and degrees for angle results. A caller loads inputs, either indexed points through SetPoint or
 * geometric objects passed to a Calc method. It then reads the outcome with the matching GetResult
 * method and the last status with GetErrReport. The wrapper keeps no results of its own, so
 * everything carried between calls lives in the library object.
 */
namespace AxGarriRel {
    /// <summary>
    /// Accessing ActiveX Control wrapper for 計算データの演算ライブラリ
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{f79bcf4e-8c30-11d5-8e38-00024404787b}")]
    [System.ComponentModel.DesignTimeVisible(true)]
    public class AxZenlanoCalcData : System.Windows.Forms.AxHost {
        
        /// <summary>
        /// Reference to Control
        /// </summary>
        private GarriRel.IZenlanoCalcData3 ocx;
        
        /// <summary>
        /// AxZenlanoCalcDataEventMulticaster
        /// </summary>
        private AxZenlanoCalcDataEventMulticaster eventMulticaster;
        
        /// <summary>
        /// ConnectionPointCookie
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Initializes a new instance of the AxZenlanoCalcData class
        /// </summary>
        public AxZenlanoCalcData() : 
                base("f79bcf4e-8c30-11d5-8e38-00024404787b") {
            // No COM here: the stand-in in stubs/GarriRel.cs is the ocx, and no ActiveX window is made.
            this.ocx = new GarriRel.ZenlanoCalcData();
        }

        /// <summary>
        /// The empty override means the control never creates a window handle of its own. Every
        /// call goes to the object made in the constructor, so the control can be added to a form
        /// and shown without a native ActiveX window.
        /// </summary>
        protected override void CreateHandle() {
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void GetErrReport(out int errRep) {
            // This guard is repeated in every method. ocx is set in the constructor and is
            // replaced only by AttachInterfaces, which would store null if GetOcx returned none.
            // In that case each call raises InvalidActiveXStateException naming the method,
            // instead of a NullReferenceException.
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetErrReport", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Gives the status of the most recent operation. The tests expect 0 after a successful
            // call and a nonzero code after a failing one.
            this.ocx.GetErrReport(out errRep);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void SetPoint(int indexNo, object pIPointData) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Points stored by index here are the input for the Robust fits and for
            // CalcDistance_PluralPoint. Those take a count and use indices 0 to count-1, so points
            // must be set from index 0 upward before the call.
            this.ocx.SetPoint(indexNo, pIPointData);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcPoint_CrossCircleLine(object pICircle, object pILineData) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcPoint_CrossCircleLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The three CalcPoint_Cross calls only compute and keep the crossing points. The
            // caller reads them afterwards with CalcPoint_GetResult.
            this.ocx.CalcPoint_CrossCircleLine(pICircle, pILineData);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcPoint_CrossCircle(object pICircle1, object pICircle2) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcPoint_CrossCircle", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CalcPoint_CrossCircle(pICircle1, pICircle2);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcPoint_CrossLine(object pILineData1, object pILineData2) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcPoint_CrossLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CalcPoint_CrossLine(pILineData1, pILineData2);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcPoint_GetResult(out int npCnt, object pIPos1, object pIPos2) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcPoint_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // npCnt says how many of pIPos1 and pIPos2 were filled, from 0 to 2. A line touching a
            // circle gives 1, so only pIPos1 holds a crossing.
            this.ocx.CalcPoint_GetResult(out npCnt, pIPos1, pIPos2);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcLine_Robust(int num, double dWeight) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcLine_Robust", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Fits a line to points 0 to num-1. With dWeight 0 an outlier shifts the fit; in the
            // tests, a weight of 2 recovers the line through the other eight points.
            this.ocx.CalcLine_Robust(num, dWeight);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcCircle_Robust(int num, double dWeight) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcCircle_Robust", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Circle fit over points 0 to num-1. Two points give a too-few-points error, four
            // collinear points a degenerate error, and a negative weight an argument error. In the
            // tests, weight 3 brings eight points on a radius-50 circle plus one outlier back to
            // centre (200,150) and radius 50.
            this.ocx.CalcCircle_Robust(num, dWeight);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcCircle_GetResult(object pIFvCircle) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcCircle_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Writes the last circle fit into the fields of the FvCircle the caller passes.
            this.ocx.CalcCircle_GetResult(pIFvCircle);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcEllipse_Robust(int num, double dWeight) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcEllipse_Robust", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Same scheme as the circle fit: a positive weight reduces an outlier's effect on the
            // centre, radii and angle.
            this.ocx.CalcEllipse_Robust(num, dWeight);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcEllipse_GetResult(object pIFvEllipse) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcEllipse_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Fills the caller's FvEllipse with centre, both radii and angle.
            this.ocx.CalcEllipse_GetResult(pIFvEllipse);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcDistance_PointToLine(object pIPointData, object pILineData) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcDistance_PointToLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Perpendicular distance from the point to the line. For (3,4) and the line
            // (0,0)-(10,0), the result is 4.
            this.ocx.CalcDistance_PointToLine(pIPointData, pILineData);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcDistance_PluralPoint(int count) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcDistance_PluralPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Sums the distances between consecutive stored points 0 to count-1. For (0,0), (3,4),
            // (3,10) and count 3, that is 5 + 6 = 11; a fourth stored point is ignored.
            this.ocx.CalcDistance_PluralPoint(count);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcDistance_GetResult(out double dDistance) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcDistance_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Reads the value from whichever CalcDistance call ran last.
            this.ocx.CalcDistance_GetResult(out dDistance);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcLine_PointToLine(object pIPointData, object pILineData) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcLine_PointToLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The resulting line runs from the point to its foot on the line. For (3,4) and the x
            // axis, it runs (3,4)-(3,0).
            this.ocx.CalcLine_PointToLine(pIPointData, pILineData);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcLine_TwoLineCenter(object pILineData1, object pILineData2) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcLine_TwoLineCenter", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // For the x and y axes from the origin, the result is (0,0)-(5,5). Parallel lines give
            // a parallel error instead.
            this.ocx.CalcLine_TwoLineCenter(pILineData1, pILineData2);
        }

        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcLine_TangentLine(object pIPointData, object pIFvCircle) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcLine_TangentLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // For the point (20,0) and a radius-10 circle at the origin, the tests expect the line
            // (10,-10)-(10,10).
            this.ocx.CalcLine_TangentLine(pIPointData, pIFvCircle);
        }

        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcLine_GetResult(object pIFvLine) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcLine_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Reads the line from the last CalcLine call, including CalcLine_Robust, into the
            // caller's FvLineSegment.
            this.ocx.CalcLine_GetResult(pIFvLine);
        }

        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcLine_TwoPoint(object pIPointData1, object pIPointData2) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcLine_TwoPoint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Two equal points give a coincident-points error.
            this.ocx.CalcLine_TwoPoint(pIPointData1, pIPointData2);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcAngle_ForLineData(object pILineData) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcAngle_ForLineData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Calling this overload is the same as passing R_DIRECT explicitly.
            this.ocx.CalcAngle_ForLineData(pILineData, GarriRel.DIRECT_TYPE.R_DIRECT);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcAngle_ForLineData(object pILineData, GarriRel.DIRECT_TYPE newDirect) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcAngle_ForLineData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CalcAngle_ForLineData(pILineData, newDirect);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcAngle_GetResult(out double dAngle) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcAngle_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Returns degrees. For a line from (0,0) to (10,-10), the tests expect 45 here and π/4
            // with RADIAN.
            this.ocx.CalcAngle_GetResult(out dAngle, GarriRel.ANGLE_TYPE.DEGREE);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcAngle_GetResult(out double dAngle, GarriRel.ANGLE_TYPE newVal) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcAngle_GetResult", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CalcAngle_GetResult(out dAngle, newVal);
        }
        
        /// <summary>
        /// Calls the 計算データの演算ライブラリ method
        /// </summary>
        public virtual void CalcAngle_CrossLine(object pILineData1, object pILineData2) {
            if (this.ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CalcAngle_CrossLine", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Stores the angle between the two lines for CalcAngle_GetResult. For (0,0)-(10,0) and
            // (0,0)-(-10,-10), the result is 135 degrees.
            this.ocx.CalcAngle_CrossLine(pILineData1, pILineData2);
        }
        
        /// <summary>
        /// Create the OCX's event sink from AxZenlanoCalcDataEventMulticaster
        /// </summary>
        protected override void CreateSink() {
            try {
                // The multicaster receives the library's events and holds a back reference to this
                // control.
                this.eventMulticaster = new AxZenlanoCalcDataEventMulticaster(this);
                // The cookie links the multicaster to the library object's event connection point.
                // Any exception while connecting is caught, so the control still works without
                // events.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(GarriRel._IZenlanoCalcDataEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Detachs the 計算データの演算ライブラリ event sink
        /// </summary>
        protected override void DetachSink() {
            try {
                // If no cookie was made, or disconnecting throws, the exception is caught so
                // teardown goes on.
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Called with the ActiveX control's IOleObject object, when the control is connected to the client container
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // Replaces the object made in the constructor with the interface of the hosted
                // control. A failed cast is caught and leaves the earlier object in place.
                this.ocx = ((GarriRel.IZenlanoCalcData3)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
	
    /// <summary>
    /// Handles events generated by the control
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxZenlanoCalcDataEventMulticaster : GarriRel._IZenlanoCalcDataEvents {
        
        /// <summary>
        /// Reference to the AxHost
        /// </summary>
        private AxZenlanoCalcData parent;
        
        /// <summary>
        /// Initializes a new instance of the AxZenlanoCalcDataEventMulticaster class
        /// </summary>
        public AxZenlanoCalcDataEventMulticaster(AxZenlanoCalcData parent) {
            // Keeps the owning control so that handlers can reach it.
            this.parent = parent;
        }
    }
}
