using System;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Threading;

using Infragistics.Win;
using IUltraControl = Infragistics.Win.IUltraControl;

namespace UltraTimeZoneMap
{
	[
	Designer(typeof(UltraTimeZoneMapDesigner), typeof(IDesigner)), 
	ToolboxBitmap(typeof(UltraTimeZoneMap)) 
	]
	public class UltraTimeZoneMap: UltraControlBase
	{
		private UIElement mainElement = null;
		private Infragistics.Win.TimeZoneInfo selectedTimeZone = null;
		private UIElementBorderStyle borderStyle = UIElementBorderStyle.Default;
		private ArrayList timeZones = null;
		private Image worldMapImage = null;
		private Stream imageStream = null;
		private Color landColor = defaultLandColor;
		private Color seaColor = defaultSeaColor;
		private Color borderColor = Color.FromKnownColor( KnownColor.WindowText );
		internal int pixelOffset = 0;
		internal static readonly int DEFAULT_MAP_WIDTH = 360;
		internal static readonly int DEFAULT_MAP_HEIGHT = 184;
		internal static readonly Color defaultLandColor = Color.FromArgb( 0, 128, 0 ); // Dark green.
		internal static readonly Color defaultSeaColor = Color.FromArgb( 0, 0, 128 ); // Dark blue.
		internal static readonly float ASPECT_RATIO = 1.915f; // equal to 360 / 188, the width and height of the map.
		internal static readonly float EARTH_CIRCUMFERENCE = 24901.55f; // in miles (2 * PI * 3963.167 miles).
		internal static readonly float EARTH_ROTATIONAL_VELOCITY = 17.3f; // in miles per minute. 

		public UltraTimeZoneMap()
		{
			this.SetStyle( ControlStyles.AllPaintingInWmPaint, true );
			this.SetStyle( ControlStyles.DoubleBuffer, true );
			this.selectedTimeZone = null;
		}


		protected override void Dispose ( bool disposing )
		{
			if ( disposing )
			{
				if ( this.imageStream != null )
				{
					this.imageStream.Close();
					this.imageStream = null;
				}
			}

			base.Dispose( disposing );
		}


		#region Properties


		[
		Browsable( false )
		]
		protected override Size DefaultSize 
		{
			get { return new Size( DEFAULT_MAP_WIDTH, DEFAULT_MAP_HEIGHT ); }
		}


		/// <summary>
		/// Handles resizing the control to keep the aspect ratio of the map.
		/// </summary>
		/// <param name="eventArgs"></param>
		protected override void OnResize( EventArgs eventArgs )
		{
			base.OnResize( eventArgs );
			this.Height = (int)Math.Ceiling( this.Width / UltraTimeZoneMap.ASPECT_RATIO );
		}


		protected override ControlUIElementBase ControlUIElement
		{
			get
			{
				if ( this.mainElement == null )
					this.mainElement = new UltraTimeZoneMapUIElement( this );
			
				return this.mainElement as ControlUIElementBase;
			}
		}


		[
		Browsable( false )
		]
		public Infragistics.Win.TimeZoneInfo SelectedTimeZone
		{
			get 
			{ 
				return this.selectedTimeZone; 
			}
			set
			{
                Infragistics.Win.TimeZoneInfo currentTimeZone = SelectedTimeZone;
				TimeSpan lastUtcOffset = currentTimeZone != null ? currentTimeZone.UtcOffset : TimeSpan.Zero;
				this.selectedTimeZone = value;

                // Perform map change display functions.
				this.AnimateMapChange( lastUtcOffset );
				return;

			}
		}


		public Color LandColor
		{
			get { return this.landColor; }
			set 
			{
				this.landColor = value;
				this.Invalidate();
			}
		}


		/// <summary>
		/// Restores the land color to its default value.
		/// </summary>
		public void ResetLandColor()
		{
			this.LandColor = UltraTimeZoneMap.defaultLandColor;
		}


		/// <summary>
		/// Returns whether the land color has been changed from its default value.
		/// </summary>
		/// <returns></returns>
		protected bool ShouldSerializeLandColor()
		{
			return this.LandColor != UltraTimeZoneMap.defaultLandColor;
		}


		public Color SeaColor
		{
			get { return this.seaColor; }
			set 
			{
				this.seaColor = value;
				this.Invalidate();
			}
		}


		/// <summary>
		/// Restores the sea color to its default value.
		/// </summary>
		public void ResetSeaColor()
		{
			this.SeaColor = UltraTimeZoneMap.defaultSeaColor;
		}


		/// <summary>
		/// Returns whether the sea color has been changed from its default value.
		/// </summary>
		/// <returns></returns>
		protected bool ShouldSerializeSeaColor()
		{
			return this.SeaColor != UltraTimeZoneMap.defaultSeaColor;
		}


		public UIElementBorderStyle BorderStyle
		{
			get { return this.borderStyle; }
			set
			{
				if ( value != this.borderStyle )
				{
					this.borderStyle = value;
					this.ControlUIElement.DirtyChildElements( true );
				}
			}
		}


		/// <summary>
		/// Restores the border style to its default value.
		/// </summary>
		public void ResetBorderStyle()
		{
			this.BorderStyle = UIElementBorderStyle.Default;
		}


		/// <summary>
		/// Returns whether the border style has been changed from its default value.
		/// </summary>
		/// <returns></returns>
		protected bool ShouldSerializeBorderStyle()
		{
			return this.BorderStyle != UIElementBorderStyle.Default;
		}


		public Color BorderColor
		{
			get { return this.borderColor; }
			set 
			{
				this.borderColor = value;
				this.Invalidate();
			}
		}


		/// <summary>
		/// Restores the border color to its default value.
		/// </summary>
		public void ResetBorderColor()
		{
			this.BorderColor = Color.FromKnownColor( KnownColor.WindowText );
		}


		/// <summary>
		/// Returns whether the border color has been changed from its default value.
		/// </summary>
		/// <returns></returns>
		protected bool ShouldSerializeBorderColor()
		{
			return this.BorderColor != Color.FromKnownColor( KnownColor.WindowText );
		}


		private ArrayList TimeZones
		{
			get
			{
				if ( this.timeZones == null )
				{
					foreach( System.TimeZoneInfo timeZoneObject in System.TimeZoneInfo.GetSystemTimeZones() )
					{
						timeZones.Add( timeZoneObject );
						System.Windows.Forms.MessageBox.Show( timeZoneObject.StandardName );
					}
				}

				return this.timeZones;
			}
		}


		internal Image WorldMapImage
		{
			get
			{
				if ( this.worldMapImage == null )
				{
					// Load the bitmap containing the world image from the embedded resources.
					System.Type type = typeof( UltraTimeZoneMap );
					this.imageStream = type.Module.Assembly.GetManifestResourceStream( type, "TimeZoneMap.bmp" );
					this.worldMapImage = Image.FromStream( this.imageStream );
				}
				
				return this.worldMapImage;
			}
		}


		internal Size MapAreaSize
		{
			get
			{
				Rectangle innerRect = this.ControlUIElement.RectInsideBorders;
				return new Size( innerRect.Width, innerRect.Height );
			}
		}

		#endregion // Properties


		/// <summary>
		/// Animates the progression between the starting and ending time zones.
		/// </summary>
		/// <param name="lastUtcOffset"></param>
		private void AnimateMapChange( TimeSpan lastUtcOffset )
		{
            // Obtain pixel offset, difference, and number of pixels to shift.
			int lastPixelOffset = this.GetHorizontalPixelOffset( lastUtcOffset );
			int curPixelOffset = this.GetHorizontalPixelOffset( this.SelectedTimeZone != null ? this.SelectedTimeZone.UtcOffset : TimeSpan.Zero );
			int pixelDifference = curPixelOffset > lastPixelOffset 
				? curPixelOffset - lastPixelOffset 
				: lastPixelOffset - curPixelOffset;
			int numPixelsToShift = 1;
			if ( pixelDifference >= this.MapAreaSize.Width / 2 )
				numPixelsToShift = 4;
			else if ( pixelDifference >= this.MapAreaSize.Width / 4 )
				numPixelsToShift = 2;
			else
				numPixelsToShift = 1;

			// Draw movement east across map according to difference.
			if ( curPixelOffset > lastPixelOffset )
			{
				for ( int x = lastPixelOffset; x <= curPixelOffset; x += numPixelsToShift )
				{
					this.pixelOffset = x;
					this.Invalidate();
					this.Update();
					x = Math.Min( curPixelOffset, x + numPixelsToShift );
					if ( pixelDifference <= 30 )
						System.Threading.Thread.Sleep( 20 );
				}
			}

			// Draw movement west across map according to difference.
			else if ( curPixelOffset < lastPixelOffset )
			{
				for ( int x = lastPixelOffset; x >= curPixelOffset; x -= numPixelsToShift )
				{
					this.pixelOffset = x;
					this.Invalidate();
					this.Update();
					x = Math.Max( curPixelOffset, x - numPixelsToShift );
					if ( pixelDifference <= 30 )
						System.Threading.Thread.Sleep( 20 );
				}
			}

			// The steps above can stop short of the selected zone; end the move on it.
			this.pixelOffset = curPixelOffset;
			this.Invalidate();
			return;
		}


		/// <summary>
		/// Tries to find a specific time zone given a time zone's standard name.
		/// </summary>
		/// <param name="standardName"></param>
		/// <returns></returns>
		private Infragistics.Win.TimeZoneInfo GetTimeZoneInfoByStandardName( string standardName )
		{
			foreach( Infragistics.Win.TimeZoneInfo timeZoneInfo in this.TimeZones )
			{
				if ( timeZoneInfo.StandardName.ToLower() == standardName.ToLower() )
					return timeZoneInfo;
			}

			return null;
		}


		/// <summary>
		/// Returns proper location of pixel for horizontal foreground image offset given UTC time distance.
		/// </summary>
		/// <param name="utcOffset"></param>
		/// <returns></returns>
		private int GetHorizontalPixelOffset( TimeSpan utcOffset )
		{
			if ( utcOffset == TimeSpan.Zero )
				return 0;
			else
				return (int)( utcOffset.TotalMinutes * UltraTimeZoneMap.EARTH_ROTATIONAL_VELOCITY / UltraTimeZoneMap.EARTH_CIRCUMFERENCE * this.MapAreaSize.Width );
		}		


		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// UltraTimeZoneMap
			// 
			this.Name = "UltraTimeZoneMap";
			this.Size = new System.Drawing.Size(536, 287);
			this.ResumeLayout(false);
		}

		#endregion
	}


	#region UltraTimeZoneMapUIElement class

	public class UltraTimeZoneMapUIElement: ControlUIElementBase
	{
		public UltraTimeZoneMapUIElement( UltraTimeZoneMap control )
			: base( control, control )
		{
		}


		protected override void PositionChildElements()
		{
			UIElementsCollection oldChildren = this.childElementsCollection;
			this.childElementsCollection = null;
			
			// Create or reuse element for the map area UI element.
			MapAreaUIElement mapAreaUIElement = (MapAreaUIElement)UIElement.ExtractExistingElement( oldChildren, 
				typeof( MapAreaUIElement ), true );
			if ( mapAreaUIElement == null )
			    mapAreaUIElement = new MapAreaUIElement( this );
			mapAreaUIElement.Rect = this.RectInsideBorders;

			// Add element to child elements collection.
			this.ChildElements.Add( mapAreaUIElement );
		}


		/// <summary>
		/// Uses a soft inset border when the control's border style is left at its default.
		/// </summary>
		public override UIElementBorderStyle BorderStyle
		{
			get
			{
				UltraTimeZoneMap control = this.Control as UltraTimeZoneMap;
				return control.BorderStyle != UIElementBorderStyle.Default
					? control.BorderStyle
					: UIElementBorderStyle.InsetSoft;
			}
		}


		protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
		{
			if ( (requestedProps & AppearancePropFlags.BorderColor) == AppearancePropFlags.BorderColor )
			{
				UltraTimeZoneMap control = this.Control as UltraTimeZoneMap;
				appearance.BorderColor = control.BorderColor;
				requestedProps &= ~AppearancePropFlags.BorderColor;
			}

			base.InitAppearance( ref appearance, ref requestedProps );
		}


		protected override void DrawBackColor( ref UIElementDrawParams drawParams ) {}
	}

	#endregion // UltraTimeZoneMapUIElement class


	#region MapControlUIElement class

	public class MapAreaUIElement: UIElement
	{
		public MapAreaUIElement( UIElement parent )
			: base( parent )
		{ 
		}


		/// <summary>
		/// Overrides default background draw method in order to tile map image repeatedly across control.
		/// </summary>
		/// <param name="drawParams"></param>
		protected override void DrawBackColor( ref UIElementDrawParams drawParams )
		{
			// Initialize draw parameters.
			int x1 = 0; int x2 = 0; 
			Size imageSize = this.UltraTimeZoneMap.MapAreaSize;
			Rectangle mapArea = this.RectInsideBorders;
			Rectangle destinationRectangle = new Rectangle( mapArea.Left, mapArea.Top, imageSize.Width, imageSize.Height );
			Rectangle clippingRectangle = Rectangle.Empty;
			Graphics g = drawParams.Graphics;
			Image worldMapImage = new Bitmap( this.UltraTimeZoneMap.WorldMapImage, imageSize );

			// Determine if land or sea color values need to change, and prepare image attributes
			ImageAttributes recoloringAttributes = new ImageAttributes();
			ColorMap[] colorMaps = null;
			int numMap = 0;
			if ( this.UltraTimeZoneMap.LandColor != UltraTimeZoneMap.defaultLandColor )
				numMap++;
			if ( this.UltraTimeZoneMap.SeaColor != UltraTimeZoneMap.defaultSeaColor )
				numMap++;
			if ( numMap > 0 )
				colorMaps = new ColorMap[numMap];
			if ( this.UltraTimeZoneMap.LandColor != UltraTimeZoneMap.defaultLandColor )
			{
				colorMaps[0] = new ColorMap();
				colorMaps[0].OldColor = UltraTimeZoneMap.defaultLandColor;
				colorMaps[0].NewColor = this.UltraTimeZoneMap.LandColor;
			}
			if ( this.UltraTimeZoneMap.SeaColor != UltraTimeZoneMap.defaultSeaColor )
			{
				colorMaps[numMap - 1] = new ColorMap();
				colorMaps[numMap - 1].OldColor = UltraTimeZoneMap.defaultSeaColor;
				colorMaps[numMap - 1].NewColor = this.UltraTimeZoneMap.SeaColor;
			}
			if ( colorMaps != null )
				recoloringAttributes.SetRemapTable( colorMaps );
			
			// Handle drawing the foreground image according to pixel offset.
			int xOffset = this.UltraTimeZoneMap.pixelOffset;

			// Handle drawing what movement west off the map would be according to difference.
			if ( xOffset < 0 )
			{
				// Draw end of map.
				int clippedWidth = Math.Abs( xOffset );
				x1 = clippedWidth;
				x2 = imageSize.Width - clippedWidth;
				clippingRectangle = new Rectangle( mapArea.Left, mapArea.Top, x2, imageSize.Height );
				g.DrawImage( worldMapImage, clippingRectangle, x1, 0, x2, destinationRectangle.Height, GraphicsUnit.Pixel, recoloringAttributes );

				// Draw beginning of map.
				x1 = imageSize.Width - clippedWidth;
				x2 = clippedWidth;
				clippingRectangle = new Rectangle( mapArea.Left + x1, mapArea.Top, x2, imageSize.Height );
				g.DrawImage( worldMapImage, clippingRectangle, 0, 0, x2, destinationRectangle.Height, GraphicsUnit.Pixel, recoloringAttributes );

				// Draw cross-hair indicating current time zone.
				Point topHalfPoint = new Point( destinationRectangle.Width / 2, destinationRectangle.Top + 2 );
				Point bottomHalfPoint = new Point( destinationRectangle.Width / 2, destinationRectangle.Bottom - 2 );
				Pen pen = new Pen( Color.Yellow, 2.0f );
				g.DrawLine( pen, topHalfPoint, bottomHalfPoint );
				pen.Dispose();
			}

			// Handle drawing what movement east off the map would be according to difference.
			else
			{
				// Draw end of map.
				x1 = imageSize.Width - xOffset;
				x2 = xOffset;
				clippingRectangle = new Rectangle( mapArea.Left, mapArea.Top, x2, imageSize.Height );
				g.DrawImage( worldMapImage, clippingRectangle, x1, 0, x2, destinationRectangle.Height, GraphicsUnit.Pixel, recoloringAttributes );

				// Draw beginning of map.
				x1 = xOffset;
				x2 = imageSize.Width - xOffset;
				clippingRectangle = new Rectangle( mapArea.Left + x1, mapArea.Top, x2, imageSize.Height );
				g.DrawImage( worldMapImage, clippingRectangle, 0, 0, x2, destinationRectangle.Height, GraphicsUnit.Pixel, recoloringAttributes );

				// Draw cross-hair indicating current time zone.
				Point topHalfPoint = new Point( destinationRectangle.Width / 2, destinationRectangle.Top + 2 );
				Point bottomHalfPoint = new Point( destinationRectangle.Width / 2, destinationRectangle.Bottom - 2 );
				Pen pen = new Pen( Color.Yellow, 2.0f );
				g.DrawLine( pen, topHalfPoint, bottomHalfPoint );
				pen.Dispose();
			}
			
			// Cleanup subordinated objects.
			worldMapImage.Dispose();
			return;
		}


		/// <summary>
		/// Overrides default foreground draw to prevent any drawing.
		/// </summary>
		/// <param name="drawParams"></param>
		protected override void DrawForeground( ref UIElementDrawParams drawParams ) {}


		/// <summary>
		/// Overrides default background image draw to prevent any drawing.
		/// </summary>
		/// <param name="drawParams"></param>
		protected override void DrawImageBackground( ref UIElementDrawParams drawParams ) {}


		internal UltraTimeZoneMap UltraTimeZoneMap
		{
			get { return this.Control as UltraTimeZoneMap; }
		}
	}

	#endregion // MapControlUIElement class


	#region UltraTimeZoneMapDesigner class

/// <summary>
	/// Handles designer services for the UltraTimeZoneMap component.
	/// </summary>
	public class UltraTimeZoneMapDesigner: ControlDesigner
	{
		#region SelectionRules property

		/// <summary>
		/// Returns the selection handles that are appropriate for the UltraTimeZoneMap component at design-time, considering its
		/// other properties.
		/// </summary>
		public override SelectionRules SelectionRules 
		{
			get
			{
				if ( this.Control is UltraTimeZoneMap )
				{
					return base.SelectionRules 
						& ~SelectionRules.TopSizeable 
						& ~SelectionRules.BottomSizeable;
				}
				else
					return base.SelectionRules;
			}
		}

		#endregion // SelectionRules property
	}
	#endregion // UltraTimeZoneMapDesigner class
}
