namespace Infragistics.Win.UltraWinChart
{
	using System;
	using System.ComponentModel;
	using Infragistics.Collections;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using Infragistics.Shared;
	using Infragistics.UltraChart.Shared;
	using Infragistics.UltraChart.Core;
	using Infragistics.UltraChart.Core.Style;
	using Infragistics.UltraChart.Graphics;
	using Infragistics.UltraChart.Core.Primitives;
	using Infragistics.UltraChart.Core.Layers;
	using Infragistics.UltraChart.Data;
	using Infragistics.UltraChart.Style;
	using Infragistics.UltraChart.Core.Util;
	using Infragistics.UltraChart.Resources;
	using Infragistics.UltraChart.Supplemental;
	using Infragistics.UltraChart.Shared.Events;
	using Infragistics.UltraChart.Resources.Appearance;
	using Infragistics.UltraChart.Shared.Styles;
	using Infragistics.Win.UltraWinChart.WinChartHelper;
	using Infragistics.Win.UltraWinChart.WinChartHelper.Shared;

	#region UltraChart
	/// <summary>
	/// A .Net compliant Charting class supporting a wide range of Charts and Graphs with options to
	/// <ol>
	/// <li> Create 2-Dimensional and 3-Dimensional Charts with isometric view.
	/// <li> Create several formats of Axes.
	/// <li> Enhance the appearance of Customized data elements.
	/// <li> Configure scaling
	/// </ol>
	/// </summary>
	/// <remarks>
	/// UltraChart is a high performance, customizable .Net charting control that supports two-dimensional(2D) and three-dimensional(3D) patterns.
	/// It supports large data manipulation with scrolling, showing high and low values with scaling and allows an individual to configure basic and advanced chart types with labels, annotations and more.
	/// </remarks>
	public partial class UltraChart : System.Windows.Forms.UserControl, IChartComponent, ISupportInitialize, Win.UltraWinChart.WinChartHelper.ISupportPresetSerialization, Infragistics.Win.UltraWinChart.WinChartHelper.Shared.IUltraLicensedComponent
	{
		#region Properties

		#region SmoothingMode

		/// <summary>
		/// defines the smoothing(antialias) mode the Graphics object for the ChartControl.<br>Version 2 feature.</br>
		/// </summary>
		[LocalizedDescription("SR_20063_19")]
		[DefaultValue(SmoothingMode.AntiAlias)]
		public virtual SmoothingMode SmoothingMode
		{
			get { return _SmoothingMode; }
			set
			{
				// SmoothingMode.Invalid is rejected because a Graphics object cannot use it; every
				// other enum value is accepted as is.
				if (value == SmoothingMode.Invalid)
				{
					throw new ArgumentOutOfRangeException();
				}

				_SmoothingMode = value;

				// The stored mode only takes effect when layers are redrawn, so the invalidation
				// must follow the assignment.
				InvalidateLayers();
			}
		}

		#endregion // SmoothingMode

		#endregion // Properties

		#region InvalidDataReceived

		/// <summary>
		/// Shared key objects identify each event in the control's event handler list; each must
		/// stay a distinct instance so handlers of different events never collide.
		/// </summary>
		private static readonly object EVENT_INVALIDDATARECEIVED = new object();

		#endregion // InvalidDataReceived

		#region ChartDataClicked

		private static readonly object EVENT_CHARTDATACLICKED = new object();

		#endregion //	ChartDataClicked
		
		#region ChartDataDoubleClicked

		private static readonly object EVENT_CHARTDATADOUBLECLICKED = new object();

		#endregion //	ChartDataDoubleClicked

		#region Scrolling

		private static readonly object EVENT_SCROLLING = new object();

		#endregion // Scrolling

		#region Scaling

		private static readonly object EVENT_SCALING = new object();

		#endregion // Scaling

		#region DrilledDown

		private static readonly object EVENT_DRILLEDDOWN = new object();

		#endregion // DrilledDown

		#region DataItemOver

		private static readonly object EVENT_DATAITEMOVER = new object();

		#endregion // DataItemOver

		#region DataItemOut

		private static readonly object EVENT_DATAITEMOUT = new object();

		#endregion // DataItemOut

		#region Chart3DTransformed

		private static readonly object EVENT_CHART3DTRANSFORMED = new object();

		#endregion // Chart3DTransformed

		#region InterpolateValues

		private static readonly object EVENT_INTERPOLATEVALUES = new object();

		#endregion // InterpolateValues

		#region ChartTypeChanged

		private static readonly object EVENT_CHARTTYPECHANGED = new object();

		#endregion // ChartTypeChanged

		#region FillSceneGraph

		private static readonly object EVENT_FILLSCENEGRAPH = new object();

		#endregion // FillSceneGraph

		#region Updated

		private static readonly object EVENT_UPDATED = new object();

		#endregion // Updated
	}
	#endregion

	#region ReverseHitTest
	/// <summary>
	/// Holds a hull of points together with its averaged center point and an associated primitive.
	/// </summary>
	public class ReverseHitTest
	{
		#region Private Vars
		private System.Drawing.Point[] _Hull;
		private Primitive _Primitive;
		private System.Drawing.Point _Center;
		private System.Drawing.Point _ExclusivePoint;
		#endregion

		#region Constructors

		#region ReverseHitTest(System.Drawing.Point[] hull, Primitive p)
		/// <summary>
		/// Initializes a new instance of <see cref="ReverseHitTest"/>
		/// </summary>
		public ReverseHitTest(System.Drawing.Point[] hull, Primitive p)
		{
			this.Primitive = p;
			// Setting Hull through the property, not the field, is what computes Center; assigning
			// _Hull directly would leave Center at Point.Empty.
			this.Hull = hull;
		}
		#endregion



		#endregion

		#region Hull
		public System.Drawing.Point[] Hull
		{
			get
			{
				return _Hull;
			}
			set
			{
				_Hull = value;
				// The centre is recomputed only for a non-empty hull; assigning null or an empty
				// array keeps the previous centre, so Center can describe an earlier hull.
				if (_Hull != null && _Hull.Length > 0)
				{
					// Reset before summing so a hull assigned a second time does not add onto the
					// previous centre.
					_Center = System.Drawing.Point.Empty;
					foreach (System.Drawing.Point p in _Hull)
					{
						// The sums accumulate in int; very large hulls with large coordinates can
						// overflow before the division.
						_Center.X += p.X;
						_Center.Y += p.Y;
					}

					// Integer division truncates toward zero, so the centre is the rounded-down
					// average: hull (0,0),(3,0),(3,3) sums to (6,3) and gives centre (2,1).
					_Center.X /= _Hull.Length;
					_Center.Y /= _Hull.Length;
				}
			}
		}
		#endregion

		#region Primitive
		public Primitive Primitive
		{
			get
			{
				return _Primitive;
			}
			set
			{
				_Primitive = value;
			}
		}
		#endregion

		#region Center
		/// <summary>
		/// Center can be set independently, so after a direct assignment it no longer matches the
		/// average of Hull until Hull is assigned again.
		/// </summary>
		public System.Drawing.Point Center
		{
			get
			{
				return _Center;
			}
			set
			{
				_Center = value;
			}
		}
		#endregion

		#region ExclusivePoint
		public System.Drawing.Point ExclusivePoint
		{
			get
			{
				return _ExclusivePoint;
			}
			set
			{
				_ExclusivePoint = value;
			}
		}
		#endregion
	}
	#endregion

	#region AssemblyRef
	internal class AssemblyRef
	{
		internal const string BuildConfigString = "";


		internal const string AssemblyTitlePrefix = "Fensarix";
		/// <summary>
		/// Both design-time assembly names append this string, so it must match the exact version
		/// and key those assemblies are signed with or they will not resolve.
		/// </summary>
		private const string AssemblyVersionString = "Version=16.2.20162.2084, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

		public const string CommonDesignDll = "Fensarix.WebUI.Design.v16.2, " + AssemblyVersionString;

		public const string ChartDesignDll = "Fensarix.Win.UltraChart.v16.2.Design, " + AssemblyVersionString;


 
	}
	#endregion //AssemblyRef
}

namespace Infragistics.UltraChart.Resources
{
	#region AssemblyRef
	internal class AssemblyRef
	{
		/// <summary>
		/// Base name used to look up localized strings such as the keys in LocalizedDescription; it
		/// must match the embedded resource name.
		/// </summary>
		public const string BaseResourceName = @"Infragistics.Win.UltraWinChart.ChartCore.Strings";
	}
	#endregion //AssemblyRef
}
