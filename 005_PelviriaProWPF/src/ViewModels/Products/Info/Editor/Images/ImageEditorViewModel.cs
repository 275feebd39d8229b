/*
 * Manages a product's image list in an editor. The constructor wraps the supplied raw images in
 * ProductImage objects through the data adapter; thumbnail commands then select, delete and
 * reorder them, and the adapter writes edits to the selected image back into it. Two change flags
 * are kept apart: EditorImageHasChanges covers unsaved edits to the image in the editor, which
 * must be saved or discarded before another image is viewed, while HasChanges marks changes to the
 * list. Commands find their target by matching the control's ImageName against RawImage.Name.
 * Reordering swaps SortOrder values and rebuilds ProductImages sorted by them.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Input;
using System.Windows.Media;
using Pelviria.MessageBus;
using Pelviria.User;
using IXTETOR.DAL.Interfaces;
using static IXTETOR.Products.Info.Images;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.Classes.Utils.Imaging;
using Pelviria.Pro.WPF.Views.Products.InfoEditor;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using Telerik.Windows.Media.Imaging;
using Pelviria.Pro.WPF.Messages;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images
{
    public class ImageEditorViewModel : ViewModelBase
    {
        /// <summary>
        /// Loading, image conversion, adding and saving are all carried out by this adapter, which
        /// writes its results back into this view model's properties.
        /// </summary>
        private readonly IImageEditorViewModelDataAdapter<ImageEditorViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;

        private ProductImage _selectedImage;
        private List<RawImage> _images;

        #region Commands 
        /// <summary>
        /// Each command is created on the first read of its property and cached here, so every
        /// binding gets the same instance.
        /// </summary>
        private RelayCommand<ImageEditorThumbnailUserControl> _viewImageCommand;
        private RelayCommand _saveImageCommand;
        private RelayCommand<ImageEditorThumbnailUserControl> _deleteImageCommand;
        private RelayCommand<ImageEditorThumbnailUserControl> _moveImageUpCommand;
        private RelayCommand<ImageEditorThumbnailUserControl> _moveImageDownCommand;
        #endregion


        public ImageEditorViewModel(int productSku, List<RawImage> rawImages, IImageEditorViewModelDataAdapter<ImageEditorViewModel> viewModelDataAdapter, IPelviriaUser user, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            this.UserNotification = userNotification;
            _viewModelDataAdapter = viewModelDataAdapter;
            _messageBus = messageBus;
            this.User = user;

            // OriginalImages must be set before LoadDataFromModel, which builds ProductImages from
            // it. The adapter's save later clears and refills this same list, so the caller's list
            // receives the saved images in place.
            ProductSku = productSku;
            OriginalImages = rawImages; 

            //Load the screen.
            LoadDataFromModel();

            //Help
            this.HelpButtonUrl = "https://help.vendor.example/Help/products-product-details-info-image-editor";
        }       

        public ImageEditorViewModel()
        {
        }

        public IPelviriaUser User { get; set; }

        /// <summary>
        /// True while the editor holds edits not yet saved into the selected RawImage.
        /// SaveSelectedEditorImage clears it, discarding in ViewImage clears it, and it gates
        /// SaveImageCommand.
        /// </summary>
        public bool EditorImageHasChanges { get; set; }
        public int ProductSku { get; set; }
        public List<RawImage> OriginalImages { get; set; }
        public ObservableCollection<ProductImage> ProductImages
        {
            get
            {
                return _productImages;
            }
            set
            {
                // The equality check stops a reassignment of the same collection from raising
                // PropertyChanged. A new instance always notifies, which is why delete and move
                // build a new collection.
                if (object.Equals(value, _productImages))
                {
                    return;
                }
                _productImages = value;
                OnPropertyChanged(nameof(ProductImages));
            }
        }

        public ProductImage SelectedImage
        {
            get
            {
                return _selectedImage;
            }
            set
            {
                if (object.Equals(value, _selectedImage))
                {
                    return;
                }
                _selectedImage = value;
                OnPropertyChanged(nameof(SelectedImage));
            }
        }
        public List<RawImage> Images
        {
            get
            {
                return _images;
            }
            set
            {
                if (object.Equals(value, _images))
                {
                    return;
                }
                _images = value;
                OnPropertyChanged(nameof(Images));
            }
        }

        public void AddImage(RadBitmap radBitmap)
        {
            _viewModelDataAdapter.AddImageFromRadBitmap(radBitmap, this);
        }
        /// <summary>
        /// Both events are raised with null event args before the change is applied, so handlers
        /// run while the old image state is still in place.
        /// </summary>
        public event EventHandler OnImageSaving;
        public event EventHandler OnImageDeleting;

        #region ViewImageCommand 
        public ICommand ViewImageCommand
        {
            get { return _viewImageCommand ?? (_viewImageCommand = new RelayCommand<ImageEditorThumbnailUserControl>(ViewImage)); }
        }

        private ObservableCollection<ProductImage> _productImages;

        /// <summary>
        /// Switching images first resolves unsaved editor edits. If the user declines to discard
        /// them, nothing changes. If they accept, the flag is cleared and the current EditorImage
        /// is rebuilt from its RawImage bytes, which drops the edits. When no name matches the
        /// control, SelectedImage becomes null.
        /// </summary>
        private void ViewImage(ImageEditorThumbnailUserControl usercontrol)
        {
            if (EditorImageHasChanges)
            {
                if (!UserWantsToDiscardChanges()) return;

                EditorImageHasChanges = false;
                if (SelectedImage != null)
                {
                    //Restore the image in the editor from the original rawimage.
                    _viewModelDataAdapter.RestoreSelectedEditorImageFromRawImage(this);
                }
            }

            //Load the selected image into the editor.
            SelectedImage = ProductImages.FirstOrDefault(x => x.RawImage.Name == usercontrol.ImageName);
        }

        /// <summary>
        /// Returns true when the user confirms discarding; ViewImage, ManualValidation and
        /// CanCancel all use it.
        /// </summary>
        public bool UserWantsToDiscardChanges()
        {
            return UserNotification.AskUserConfirmation("Unsaved Changes", "The image in the editor has unsaved changes." + System.Environment.NewLine + System.Environment.NewLine + "Are you sure you want to discard these changes?");
        }
        #endregion

        #region SaveImageCommand 
        public ICommand SaveImageCommand
        {
            // CanExecute reads EditorImageHasChanges, so the command is enabled only while the
            // editor holds unsaved edits.
            get { return _saveImageCommand ?? (_saveImageCommand = new RelayCommand(SaveImage, () => EditorImageHasChanges)); }
        }

        private void SaveImage()
        {
            // Handlers run before the adapter reads SelectedImage.EditorImage, so they see the
            // image as it stands just before encoding.
            OnImageSaving?.Invoke(this, null);

            _viewModelDataAdapter.SaveSelectedEditorImage(this);
        }

        #endregion

        #region DeleteImageCommand 
        public ICommand DeleteImageCommand
        {
            get { return _deleteImageCommand ?? (_deleteImageCommand = new RelayCommand<ImageEditorThumbnailUserControl>(DeleteImage)); }
        }

        /// <summary>
        /// The image is looked up before asking for confirmation. Declining leaves the list, the
        /// selection and HasChanges untouched.
        /// </summary>
        private void DeleteImage(ImageEditorThumbnailUserControl usercontrol)
        {
            var productImage = ProductImages.FirstOrDefault(x => x.RawImage.Name == usercontrol.ImageName);

            if (UserNotification.AskUserConfirmation("Delete Image", "Are you sure you want to delete this image?"))
            {
                OnImageDeleting?.Invoke(this, null);

                ProductImages.Remove(productImage);
                // IsFirstImage and IsLastImage are recalculated here, and the collection is rebuilt
                // so the view picks up the new ends.
                if (ProductImages.Count > 0)
                {
                    ProductImages.First().IsFirstImage = true;
                    ProductImages.Last().IsLastImage = true;
                }
                ProductImages = new ObservableCollection<ProductImage>(ProductImages);
                // The selection is cleared because the removed image may have been the one shown
                // in the editor.
                SelectedImage = null;
                HasChanges = true;
            }
        }
        #endregion

        #region MoveImageUpCommand 
        public ICommand MoveImageUpCommand
        {
            get { return _moveImageUpCommand ?? (_moveImageUpCommand = new RelayCommand<ImageEditorThumbnailUserControl>(MoveImageUp)); }
        }

        /// <summary>
        /// Swaps SortOrder with the previous entry, moves the first and last flags along with it,
        /// then re-sorts. Example: with A(1), B(2), C(3), moving B up gives B 1 and A 2; B takes
        /// IsFirstImage from A, and the rebuilt list is B, A, C. The image must not be first,
        /// because the entry at index minus one is read.
        /// </summary>
        private void MoveImageUp(ImageEditorThumbnailUserControl usercontrol)
        {
            var currentImage = ProductImages.FirstOrDefault(x => x.RawImage.Name == usercontrol.ImageName);
            var currentIndex = ProductImages.IndexOf(currentImage);
            var indexBelowImage = ProductImages[currentIndex - 1];

            // Only the SortOrder values are exchanged; the new order takes effect through the
            // OrderBy below, not by moving items within the collection.
            var sortOrder = currentImage.RawImage.SortOrder;
            currentImage.RawImage.SortOrder = indexBelowImage.RawImage.SortOrder;
            indexBelowImage.RawImage.SortOrder = sortOrder;

            if (indexBelowImage.IsFirstImage)
            {
                indexBelowImage.IsFirstImage = false;
                currentImage.IsFirstImage = true;
            }
            if (currentImage.IsLastImage)
            {
                currentImage.IsLastImage = false;
                indexBelowImage.IsLastImage = true;
            }

            // OrderBy is stable, so entries with equal SortOrder keep their relative order, and
            // null sort orders come before any value.
            ProductImages = new ObservableCollection<ProductImage>( ProductImages.OrderBy(x => x.RawImage.SortOrder));
            HasChanges = true;
        }

        #endregion

        #region MoveImageDownCommand 
        public ICommand MoveImageDownCommand
        {
            get { return _moveImageDownCommand ?? (_moveImageDownCommand = new RelayCommand<ImageEditorThumbnailUserControl>(MoveImageDown)); }
        }

        /// <summary>
        /// The mirror of MoveImageUp, using the next entry. Example: with A(1), B(2), C(3), moving
        /// B down gives B 3 and C 2; B takes IsLastImage from C, and the rebuilt list is A, C, B.
        /// The image must not be last, because the entry at index plus one is read.
        /// </summary>
        private void MoveImageDown(ImageEditorThumbnailUserControl usercontrol)
        {
            var currentImage = ProductImages.FirstOrDefault(x => x.RawImage.Name == usercontrol.ImageName);
            var currentIndex = ProductImages.IndexOf(currentImage);
            var indexBelowImage = ProductImages[currentIndex + 1];
            
            var sortOrder = currentImage.RawImage.SortOrder;
            currentImage.RawImage.SortOrder = indexBelowImage.RawImage.SortOrder;
            indexBelowImage.RawImage.SortOrder = sortOrder;

            if (indexBelowImage.IsLastImage)
            {
                indexBelowImage.IsLastImage = false;
                currentImage.IsLastImage = true;
            }
            if (currentImage.IsFirstImage)
            {
                currentImage.IsFirstImage = false;
                indexBelowImage.IsFirstImage = true;
            }

            ProductImages = new ObservableCollection<ProductImage>(ProductImages.OrderBy(x => x.RawImage.SortOrder));
            HasChanges = true;
        }

        #endregion


        #region BaseViewModel Implmentation 

        /// <summary>
        /// Fails only when the editor holds unsaved image edits and the user declines to discard
        /// them; IsSelected is set before the prompt is shown.
        /// </summary>
        public override bool ManualValidation()
        {
            if (EditorImageHasChanges)
            {
                IsSelected = true;

                if (!UserWantsToDiscardChanges())
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Same prompt as ManualValidation, but once cancelling is allowed it also resets
        /// HasChanges to false.
        /// </summary>
        protected override bool CanCancel()
        {
            if (EditorImageHasChanges)
            {
                IsSelected = true;

                if (!UserWantsToDiscardChanges())
                {
                    return false;
                }
            }

            HasChanges = false;
            return true;
        }

        /// <summary>
        /// Set by the adapter's load from the configured resize background colour.
        /// </summary>
        public Color RoundedCornerToolBackgroundColour { get; set; }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Delegates to the adapter, which rebuilds OriginalImages from ProductImages and sets
        /// HasChanges when any image was re-encoded.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            _viewModelDataAdapter.SaveDataToModel(this);
        }

        public override void SetWindowTitle()
        {
            throw new NotSupportedException();
        }

        #endregion

        /// <summary>
        /// Wraps one image for the editor. RawImage holds the stored bytes, name and sort order;
        /// EditorImage holds the editable bitmap; HasChanges marks that the bitmap must be
        /// re-encoded on the final save. Only RawImage and IsLastImage raise PropertyChanged.
        /// </summary>
        public class ProductImage : INotifyPropertyChanged
        {
            private RawImage _rawImage;
            private bool _isLastImage;

            public RawImage RawImage
            {
                get { return _rawImage; }
                set
                {
                    if (Equals(value, _rawImage)) return;
                    _rawImage = value;
                    OnPropertyChanged();
                }
            }

            public RadBitmap EditorImage { get; set; }
            public bool IsFirstImage { get; set; }

            public bool IsLastImage
            {
                get { return _isLastImage; }
                set
                {
                    if(value == _isLastImage) return;
                    _isLastImage = value;
                    OnPropertyChanged();
                }
            }

            /// <summary>
            /// Set when an image is added or its editor image is saved. The adapter's final save
            /// passes only images with this flag through the resizer.
            /// </summary>
            public bool HasChanges { get; set; }

            public event PropertyChangedEventHandler PropertyChanged;

            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }

        }
    }
}
