/*
 * Wraps an Office command bar button and keeps its face ID, icon and style in fields so they can
 * be set before the control is attached. It raises Clicked from the Office click event. Setting
 * FaceId or Icon first runs AdjustStyle, so the style shows or hides the picture to match. Once
 * the button is attached, SetFace applies a custom icon: Outlook version 11 and later take a
 * picture-and-mask path, and earlier versions take a clipboard copy-and-paste path. If the icon
 * can't be applied, SetFace falls back to the built-in face ID.
 */
using System;
using System.Drawing;
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
using CYVETO.Framework.VSTO.Outlook.Core.Objects;
using Microsoft.Office.Core;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	public class CommandBarButton : CommandBarControl
	{
		public event System.EventHandler Clicked;
		private int m_FaceId;
		private System.Drawing.Icon m_Icon;
		private Microsoft.Office.Core.MsoButtonStyle m_Style;
		private bool disposed;

		protected Microsoft.Office.Core.CommandBarButton Button
		{
			get
			{
				return (Microsoft.Office.Core.CommandBarButton)msoControl;
			}
		}

		public int FaceId
		{
			get
			{
				return IsAttached ? Button.FaceId : m_FaceId;
			}
			set
			{
				m_FaceId = value;
				AdjustStyle();
				if (IsAttached)
				{
					Button.FaceId = value;
				}
			}
		}

		public System.Drawing.Icon Icon
		{
			get
			{
				return m_Icon;
			}
			set
			{
				m_Icon = value;
				AdjustStyle();
				if (IsAttached)
				{
					SetFace();
				}
			}
		}

		public Microsoft.Office.Core.MsoButtonStyle Style
		{
			get
			{
				return IsAttached ? Button.Style : m_Style;
			}
			set
			{
				m_Style = value;
				if (IsAttached)
				{
					Button.Style = value;
				}
			}
		}

		public CommandBarButton() : this("_CommandBarButton")
		{
		}
		public CommandBarButton(string caption) : base(caption)
		{
			disposed = false;
			Type = Microsoft.Office.Core.MsoControlType.msoControlButton;
			// Style is set before Icon. That way AdjustStyle, which the Icon setter runs, finds
			// caption style with no face and leaves it as it is.
			Style = Microsoft.Office.Core.MsoButtonStyle.msoButtonCaption;
			Icon = null;
		}

		/// <summary>
		/// Keeps Style consistent with whether a face exists; iconOnly is true for any style that
		/// shows a picture. Example: a caption-style button captioned "Send" that gets a nonzero
		/// FaceId switches to icon-and-caption, or to icon only if its caption is empty. Clearing
		/// both the face and the icon on a picture style returns the button to caption only.
		/// </summary>
		private void AdjustStyle()
		{
			bool usingFace = (m_FaceId != 0) || (m_Icon != null);
			bool iconOnly = false;

			switch (Style)
			{
				case MsoButtonStyle.msoButtonIcon:
				case MsoButtonStyle.msoButtonIconAndCaption:
				case MsoButtonStyle.msoButtonIconAndWrapCaption:
				case MsoButtonStyle.msoButtonIconAndCaptionBelow:
				case MsoButtonStyle.msoButtonIconAndWrapCaptionBelow:
				    iconOnly = true;
				    break;
			}

			if (usingFace && !iconOnly)
				Style = (Caption.Length > 0 ? MsoButtonStyle.msoButtonIconAndCaption : MsoButtonStyle.msoButtonIcon);
			if (!usingFace && iconOnly)
				Style = MsoButtonStyle.msoButtonCaption;
		}

		/// <summary>
		/// Gives the new Office button the style and face set so far, and listens for its clicks.
		/// </summary>
		protected override void OnCreated()
		{
			base.OnCreated();
			Button.Style = m_Style;
			SetFace();
			Button.Click += Button_Click;
		}

		protected override void Dispose(bool disposing)
		{
			if (!disposed && IsAttached)
				Button.Click -= Button_Click;
			disposed = true;
			base.Dispose(disposing);
		}

		private void Button_Click(Microsoft.Office.Core.CommandBarButton Ctrl, ref bool CancelDefault)
		{
			OnClick();
		}

		private void SetFace()
		{
			// A custom icon takes priority. The face ID is applied only when no icon is set or
			// applying the icon failed.
			if (!SetFaceIcon())
				SetFaceId();
		}
		private bool SetFaceIcon()
		{
			if (m_Icon == null)
				return false;

			int outlookVersion = ApplicationObject.CurrentOutlookVersion;

			if (outlookVersion < 11)	// before 2003
			{
				return SetFaceIconPreOutlook2003();
			}
			else						// 2003 or later
			{
				return SetFaceIconPostOutlook2003();
			}
		}

		private bool SetFaceIconPostOutlook2003()
		{
			bool successful = true;
			try
			{
				using (Bitmap bitmap = m_Icon.ToBitmap())
				using (Bitmap picture = m_Icon.ToBitmap())
				{
				// The top-left pixel is taken as the background colour. In the mask, matching
				// pixels become white and all others black, while the picture itself is a fresh
				// conversion of the unaltered icon.
				Color bgc = bitmap.GetPixel(0, 0);
				for (int x = 0; x < bitmap.Width; x++)
				{
					for (int y = 0; y < bitmap.Height; y++)
					{
						Color c = bitmap.GetPixel(x, y);
						if (c == bgc)
						{
							bitmap.SetPixel(x, y, Color.White);
						}
						else
						{
							bitmap.SetPixel(x, y, Color.Black);
						}
					}
				}

				// The AxHost subclass exists only to reach its protected
				// GetIPictureDispFromPicture converter. It turns a GDI+ image into the OLE picture
				// type that the button's Picture and Mask accept.
				MyAxHost ax = new MyAxHost();
				this.Button.Picture = ax.IPictureDisp(picture);
				this.Button.Mask = ax.IPictureDisp(bitmap);
				}
			}
			catch (Exception e)
			{
				Log.Error(e, "Couldn't set the command bar button for OL2003");
				successful = false;
			}
			return successful;
		}

		class MyAxHost : System.Windows.Forms.AxHost
		{
			public MyAxHost()
				:
				base("59EE46BA-677D-4D20-BF10-8D8067CB8B33")
			{
			}
			public stdole.IPictureDisp IPictureDisp(Image image)
			{
				return GetIPictureDispFromPicture(image) as stdole.IPictureDisp;
			}
		}

		private bool SetFaceIconPreOutlook2003()
		{
			bool successful = true;
			System.Windows.Forms.IDataObject originalClipData = null;
			try
			{
				try
				{
					// The clipboard contents are saved because the face is copied and pasted
					// through the clipboard; the finally block puts them back.
					originalClipData = System.Windows.Forms.Clipboard.GetDataObject();
				}
				catch (Exception e)
				{
                    Log.Error(e, "can't read clipboard");
                    // ignore
				}

			    Bitmap actualFace = null;
				try
				{
					// CopyFace puts the current face on the clipboard so the icon can be drawn
					// over it.
					Button.CopyFace();
					System.Windows.Forms.IDataObject currentFace = System.Windows.Forms.Clipboard.GetDataObject();

					if (currentFace != null)
                        actualFace = currentFace.GetData(typeof(Bitmap)) as Bitmap;
				}
				catch (Exception e)
				{
                    Log.Error(e, "can't read the existing button face");
                    // ignore
				}

                // A fresh bitmap filled with the control colour is used when no face could be read
                // or the face has an indexed format. GDI+ can't create a Graphics object on an
                // indexed bitmap.
                if (actualFace == null || (actualFace.PixelFormat & System.Drawing.Imaging.PixelFormat.Indexed) != 0)
				{
					actualFace = new Bitmap(m_Icon.Width, m_Icon.Height);
					using (Graphics g = Graphics.FromImage(actualFace))
					{
						g.Clear(System.Drawing.SystemColors.Control);
					}
				}

				using (Graphics g = Graphics.FromImage(actualFace))
				{
					// center it
					Size offset = actualFace.Size - m_Icon.Size;
					if (offset.Width < 0)
						offset.Width = 0;
					if (offset.Height < 0)
						offset.Height = 0;

					g.DrawIcon(m_Icon, offset.Width/2, offset.Height/2);
				}

				Log.Debug("attempting paste of pre-ol2003 commandbar button bitmap size={0}, pixelformat={1}", actualFace.Size, actualFace.PixelFormat);

				System.Windows.Forms.Clipboard.SetDataObject(actualFace, false);
				Button.PasteFace();
			}
			catch (Exception e)
			{
                Log.Error(e, "Could not set icon correctly");
                successful = false;
			}
			finally
			{
				try
				{
					// If nothing could be read from the clipboard, an empty text object is put
					// back instead.
					if (originalClipData == null)
						originalClipData = new System.Windows.Forms.DataObject(System.Windows.Forms.DataFormats.Text, "");
					System.Windows.Forms.Clipboard.SetDataObject(originalClipData);
				}
				catch (Exception e)
				{
                    Log.Error(e, "Couldn't restore data object");
                    // ignore
				}
			}
			return successful;
		}

		private bool SetFaceId()
		{
			// A FaceId of 0 returns false without touching the button.
			if (m_FaceId != 0)
			{
				try
				{
					Button.FaceId = m_FaceId;
					return true;
				}
				catch (Exception e)
				{
                    Log.Error(e, "can't set button FaceId=" + m_FaceId);
				}
			}
			return false;
		}

		/// <summary>
		/// Raises the Clicked event.
		/// </summary>
		protected virtual void OnClick()
		{
			//Raise the event
			if (Clicked != null)
				Clicked(this, System.EventArgs.Empty);
		}
	}
}
