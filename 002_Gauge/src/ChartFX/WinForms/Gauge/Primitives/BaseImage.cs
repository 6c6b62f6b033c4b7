/*
 * Abstract base for image annotations on a gauge. Its constructors load image bytes from a stream,
 * a byte array or a file path, and every path ends in the subclass's LoadFromContent. On each
 * digital update it rebuilds its leaf node and sizes it according to SizeMode: the image's own
 * physical width, the view surface width, or the custom Size. CreateAligner builds the layout
 * shape from that same width and from ComputeImageRatio. Size, SizeMode and ToolTip are the values
 * it persists.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.IO;
using ChartFX.WinForms.Gauge.Designer;
using ChartFX.WinForms.Gauge.Designer.Services;

namespace ChartFX.WinForms.Gauge.Primitives
{
    [Editor("ChartFX.Designer.Gauge.BaseImageEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce", typeof(UITypeEditor))]
	[TypeConverter(typeof(BaseImageConverter)), DefaultProperty("ImageUrl")]
	public abstract partial class BaseImage : Annotation, IRotatable, ChartFX.WinForms.Gauge.HitDetection.IHitTestTarget, ISizeable, IDisposable
	{
		#region Fields/Constants

        /// <summary>
        /// Serves both as the initial Size and as the default passed to persistence and to
        /// DefaultValue.
        /// </summary>
        private const float c_defaultSizeForPathSizeMode = .3F;
        private const ImageSizeMode c_defaultSizeMode = ImageSizeMode.Normal;
        private const string c_defaultToolTip = "";

        private float m_size = c_defaultSizeForPathSizeMode;
        private string m_tooltip = c_defaultToolTip;
        private ImageSizeMode m_sizeMode = c_defaultSizeMode;
		
		#endregion

		#region Constructor

		protected BaseImage()
        {
        }

        /// <summary>
        /// LoadFromContent runs here, before the derived class's constructor body.
        /// </summary>
        protected BaseImage(Stream stream)
		{
            Load(stream);
		}


        protected BaseImage(byte[] content)
		{
			LoadFromContent(content);    
		}

		/// <summary>
		/// A null path throws. A path to a missing file throws ArgumentException from Load.
		/// </summary>
		protected BaseImage(string imagePath)
		{
			if (null == imagePath) throw new ArgumentNullException("imagePath");
		    Load(ComputeFileInfo(imagePath));
		}

		#endregion

        #region Persistence
        /// <summary>
        /// One routine handles both loading and saving. The base fields are handled first, then
        /// Size, SizeMode and ToolTip.
        /// </summary>
        protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving,pers);

		    pers.Serialize("Size", ref m_size, c_defaultSizeForPathSizeMode);
            // SizeMode is assigned from the returned value instead of being passed by ref.
            m_sizeMode = (ImageSizeMode)pers.Serialize("SizeMode", m_sizeMode, c_defaultSizeMode);
		    pers.Serialize("ToolTip", ref m_tooltip);
		}
		#endregion

        #region IHitTestTarget Members

        string ChartFX.WinForms.Gauge.HitDetection.IHitTestTarget.ToolTip
        {
            get { return m_tooltip; }

            // Null is rejected. The empty default means no tooltip text.
            set
            {
                if (null == value) throw new ArgumentNullException();
                m_tooltip = value;
            }
        }

        string ChartFX.WinForms.Gauge.HitDetection.IHitTestTarget.DisplayedToolTip
        {
            get { return StyleSerializer.ComputeDisplayedToolTip(this); }
        }
        #endregion

        #region ISizeable Membersh

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int PhysicalWidth { get { return PhysicalSize.Width; } }


        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int PhysicalHeight { get { return PhysicalSize.Height; } }
        #endregion


        #region Public Properties

        [NotifyParentProperty(true), RefreshProperties(RefreshProperties.All)]
        [DefaultValue(c_defaultSizeMode)]
        [ResourceKey("BaseImage.SizeMode")]
        [SfxCategory(SfxCategoryType.Layout)]
        public ImageSizeMode SizeMode
        {
            get { return m_sizeMode; }

            // The value is validated before it is stored. OnVisualChanged is raised only when the
            // value is accepted.
            set
            {
                EnumValidator.CheckImageSizeMode(value);
                m_sizeMode = value;
                OnVisualChanged();
            }
        }

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
		    // The engine node is cleared before the visibility and null-image checks, so a hidden
		    // or empty image leaves no leaf behind.
		    RootNode.GetFirstEngineNode().Clear();
		    if (!Visible) return;
			if (IsNullImage) return;
            var leaf = CreateLeaf(e);
            RootNode.GetFirstEngineNode().AddNode(leaf);
            // The leaf is added to the tree first and then computed with the size chosen by
            // ComputeSize.
            leaf.Compute(ComputeSize(e));
            base.rootNode_Update(sender, e);
		}
        protected override float AppliedAngle
        {
            get
            {
                // Stretch ignores Angle. In vertical orientation, 90 is subtracted: Angle 30 in
                // Custom mode gives -60, and Stretch gives -90.
                float angle = SizeMode == ImageSizeMode.Stretch ? 0 : Angle;
                if (RelatedGauge.RenderingSystem.ComputeOrientation() == ChartFX.WinForms.Gauge.Customization.Orientation.Vertical) angle -= 90;
                return angle;
            }
        }

		[DefaultValue(c_defaultSizeForPathSizeMode)]
		[ResourceKey("BaseImage.Size")]
		[SfxCategory(SfxCategoryType.Layout)]
		[Percentage(0.1F, 2.0F)]
		[Editor("ChartFX.Designer.Gauge.PercentageEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce", typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
		public float Size
		{
			get { return m_size; }

			set
			{
				// Zero or negative throws. The Percentage bounds 0.1 to 2.0 are not checked here,
				// so 5 is accepted.
				if(value <= 0f) throw new System.ArgumentException("The width of an image should be greater than zero.");
			    m_size = value;
				OnVisualChanged();
			}
		}

		/// <summary>
		/// Normal gives the image's physical width relative to e.PhysicalWidth through
		/// DesignerUtilities.Divide. Stretch takes the view surface width. Custom and any other
		/// value use Size.
		/// </summary>
		private float ComputeSize(DigitalUpdateEventArgs e)
		{
			float size;
			switch (SizeMode)
			{
				case ImageSizeMode.Normal:
                    size = DesignerUtilities.Divide(PhysicalWidth, e.PhysicalWidth);
					break;
				case ImageSizeMode.Stretch:
                    size = RelatedGauge.RenderingSystem.GetViewSurface().Width;
					break;
				case ImageSizeMode.Custom:
				default:
					size = Size;
					break;
			}
			return size;
		}

        /// <summary>
        /// Height over width, either of the view surface (Stretch) or of the image's physical size.
        /// For a 100 by 50 image the ratio is 0.5. A zero width gives float infinity or NaN, not an
        /// exception.
        /// </summary>
        protected float ComputeImageRatio()
        {
            float ratio;
            switch (SizeMode)
            {
                case ImageSizeMode.Stretch:
                    ratio = RelatedGauge.RenderingSystem.GetViewSurface().Height / RelatedGauge.RenderingSystem.GetViewSurface().Width;
                    break;
                case ImageSizeMode.Normal:
                case ImageSizeMode.Custom:
                default:
                    ratio = (float)PhysicalHeight / PhysicalWidth;
                    break;
            }
            return ratio;
        }

        #endregion

        #region Param

        private FileInfo ComputeFileInfo(string fileName)
        {
            return new FileInfo(fileName);
        }

        /// <summary>
        /// The stream must be seekable, since it is rewound to 0 and read for its whole Length.
        /// Disposing the BinaryReader also closes the caller's stream.
        /// </summary>
        private void Load(Stream stream)
        {
            if (null == stream) throw new ArgumentNullException("stream");
            stream.Position = 0;
            using (var reader = new BinaryReader(stream))
            {
                LoadFromContent(reader.ReadBytes((int)stream.Length));
            } 
        }

        /// <summary>
        /// A missing file throws before any stream is opened. The file stream is disposed once its
        /// bytes are read.
        /// </summary>
        private void Load(FileInfo fileInfo)
        {
            if (null == fileInfo) throw new ArgumentNullException("imagePath");
            if (!fileInfo.Exists) throw new ArgumentException(string.Format("The file \"{0}\" does not exist.", fileInfo.FullName), "imagePath");
            using (var fileStream = fileInfo.OpenRead()) Load(fileStream);
        }
        #endregion

        #region Abstract Methods

        /// <summary>
        /// When true, no leaf is built and the aligner gets an empty size and point.
        /// </summary>
        internal abstract bool IsNullImage { get; }

        internal abstract ElementBase CreateLeaf(DigitalUpdateEventArgs e);

        /// <summary>
        /// Height is width times the image ratio: size 0.3 and ratio 0.5 give 0.3 by 0.15. A
        /// stretched image is centred.
        /// </summary>
        internal override CharacterShape CreateAligner(DigitalUpdateEventArgs e)
        {
            float size = ComputeSize(e);
            var physicalSize = IsNullImage ? SizeF.Empty : new SizeF(size, size * ComputeImageRatio());
            var aligner = new CharacterShape(this, physicalSize, IsNullImage ? Point.Empty : GetLeafCenter(physicalSize));
            if (SizeMode == ImageSizeMode.Stretch) aligner.ChangeAlignment(ContentAlignment.MiddleCenter);
            return aligner;
        }

        internal abstract PointF GetLeafCenter(SizeF relativeSize);

        public abstract void Dispose();

        protected abstract void LoadFromContent(byte[] content);

		#endregion
	}
}
