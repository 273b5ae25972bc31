namespace Drarivan.NotateXpressSdk {

	using System;

	/// <summary>
	/// Options used when saving annotations.
	/// </summary>
	public class SaveOptions  {

		// Data members for all properties.
		private AnnotationType lclAnnotationType;
		private bool lclPreserveWangLayers;
		private bool lclAllLayers = true;
		private Layer lclLayers;
		private Mapping lclMapping;
		private bool lclSaveUserData = true;

		//---------------------------------------------------------------------||
		//--  Constructor: SaveOptions                                        ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Initializes a new instance of <see cref="SaveOptions"/> class.
		/// </summary>
		/// <returns>a new instance of the <see cref="SaveOptions"/> class.</returns>
		/// <remarks>
		/// To furthur customize a new instance of <see cref="SaveOptions"/> class,
		/// its properties can be set after it has been constructed.
		/// </remarks>
		public SaveOptions() {
		}

		//---------------------------------------------------------------------||
		//--  Property: AnnType                                               ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Gets or sets the type of annotation that the image will be saved as
		/// </summary>
		/// <value>
		/// The Type of annotation that the image will be saved as.
		/// </value>
		/// <remarks>
		/// <para>If <see cref="AnnotationType.Unsigned"/>ar specified,
		/// the image may not have annotations saved with it.  Annotations loaded
		/// with signed annotation types will be saved with the signature in place.  Call
		/// <see cref="NotateXpress.GetImageHasSignedAnnotations()"/>to know when this happens.
		/// </para><para>Some Annotation types save some Annotations signed and other unsigned.
		/// <see cref="AnnotationType"/> for more details.
		/// </para><para>Range: The <see cref="AnnotationType"/> enumeration does not track all possible annotation types.  Any file types listed in the <seealso cref="ListFormatsCommand"/> are valid.
		/// </para>
		/// <seealso cref="NotateXpress.GetImageHasSignedAnnotations()"/>
		/// </remarks>
		public AnnotationType AnnType {
			get {

				return lclAnnotationType;
			}	// get_AnnType()
			set {

				lclAnnotationType = value;
			}	// set_AnnType()
		}	// AnnType

		//---------------------------------------------------------------------||
		//--  Property: PreseveWangLayers                                     ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Gets or sets whether to preserve Layer data when saving as Wang.
		/// </summary>
		/// <value>
		/// true to preserve Layer data when saving as Wang; false otherwise.
		/// </value>
		/// <remarks>
		/// If set to true, annotations saved to Wang will have
		/// extra information in them so that they can be restored
		/// to their original Layers.  Restoring as Layer can restore
		/// Layers whether or not this flag is set.  The flag is only
		/// useful in CreateAnnObjectsAsLayerDesigner mode.
		/// </remarks>
		public bool PreserveWangLayers {
			get {
				return lclPreserveWangLayers;
			}	// get_PreserveWangLayers()
			set {
				lclPreserveWangLayers = value;
			}	// set_PreserveWangLayers()
		}	// PreserveWangLayers

		//---------------------------------------------------------------------||
		//--  Property: AllLayers                                             ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Indicates whether all layers should be saved
		/// </summary>
		/// <value>
		/// A <see cref="System.Boolean"/> value indicating whether all
		/// layers will be saved.
		/// </value>
		/// <remarks>
		/// Setting this to True allows <see cref="ImagXpress"/> to save and open multi-page
		/// images with layers.  Default: True.
		/// </remarks>
		public bool AllLayers {
			get {

				return lclAllLayers;
			}	// get_AllLayers()
			set {
				lclAllLayers = value;
			}	// set_AllLayers()
		}	// AllLayers

		//---------------------------------------------------------------------||
		//--  Property: SaveLayer                                             ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Gets or sets the desired <see cref="Layer"/> from the Layer Collection.
		/// </summary>
		/// <value>
		/// Indicates the desired <see cref="Layer"/> from the Layer Collection.
		/// </value>
		public Layer SaveLayer {
			get {
				return lclLayers;
			}	// get_SaveLayer()
			set {
				lclLayers = value;
			}	// set_SaveLayer()
		}	// SaveLayer

		//---------------------------------------------------------------------||
		//--  Property: Mapping                                               ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Gets or sets an integer describing the desired mapping mode.
		/// </summary>
		/// <value>
		/// A Mapping enumeration that describes the desired mapping mode.
		/// </value>
		/// <remarks>
		/// Flag describing whether mapping is enabled. If it is, modifications
		/// such as cropping and resizing image that make the annotations mis-aligned with image,
		/// will be compensated for when saving out <see cref="NotateXpress"/>-specific native format.
		///
		/// Value
		///		Description
		/// in_memory_only
		///		<see cref="NotateXpress"/> will automatically map annotations between the Origin of the image
		///		and the Origin data in memory. Upon any operation that causes the image
		///		to change, any annotations saved to disk won't match the image. This
		///		mode is useful for cases where the image is dynamic
		///		(e.g., it may not be stored on disk in a common file
		///		format) and scaled, cropped, rotated, or otherwise manipulated frequently.
		/// in_memory_and_on_disk
		///		<see cref="NotateXpress"/> automatically maps annotations between the Origin of the image
		///		and data of <see cref="SaveOptions"/> during an image operation, and maintains
		///		that mapping data so it can be saved to disk for use with other images.
		///		(e.g., if a DPI of the Image is changed,
		///		<see cref="NotateXpress"/> will map the annotation objects so they are in the right spot)
		///		This mode is useful for cases where annotations may
		///		be used on copies of the same Image (e.g., users work
		///		with original data images while placing Notations on
		///		copies of it, but at the end also mark the master copy,
		///		too).
		/// no_mapping
		///		<para>Indicates that all internal mapping is turned off.  If this is not turned on, and images
		///		are recompressed, cropped, resized, or anything else, the annotations will be out of place without warning.
		///		</para>
		/// </remarks>
		public Mapping Mapping {
			get {
				return lclMapping;
			}	// get_Mapping()
			set {
				lclMapping = value;
			}	// set_Mapping()
		}	// Mapping

		//---------------------------------------------------------------------||
		//--  Property: SaveUserData                                          ||
		//---------------------------------------------------------------------||
		/// <summary>
		/// Indicates whether user-created data items are written to file
		/// </summary>
		/// <value>
		/// True or false.
		/// </value>
		/// <remarks>
		/// User-created data items are those you create using
		/// AnnotationObject.UserData.SetItem.  This property indicates whether
		/// these items will be saved to file or ignored.
		/// </remarks>
		public bool SaveUserData {
			get {
				return lclSaveUserData;
			}	// get_SaveUserData()
			set {
				lclSaveUserData = value;
			}	// set_SaveUserData()
		}	// SaveUserData
	}	// class SaveOptions
}	// namespace
