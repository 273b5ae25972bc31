/*
 * Mirrors the native groups of one layer, and the elements of each group, as .NET collections.
 * NotateId, LayerId and, for element collections, GroupId select the native group; the Set/Clear
 * methods push them down through each Group, its GroupElementCollection and each Element. Add and
 * Insert create or attach natively first and touch the list only on success, while RemoveAt
 * destroys or detaches natively before removing the list entry. Reload rebuilds a collection from
 * the native enumeration using AddInternal, which skips the native calls. While NotateId is zero,
 * the properties report Error_ObjectNotConnected.
 */
namespace Drarivan.NotateXpressSdk;
using System;


//
//-------------------------------------------------------------------
//              Group Collection
//-------------------------------------------------------------------
//
/// <summary>
/// GroupCollection strongly types the collection of Group objects.
/// </summary>
public class GroupCollection : System.Collections.CollectionBase, IDisposable
{
    /// <summary>
    /// Guards Dispose so the removal loop runs at most once; it is set to true even when
    /// Dispose(false) runs.
    /// </summary>
    private bool disposed;

    //GroupCollection globals
    internal int LayerId;

    /// <summary>
    /// Zero means the collection is not connected, and AllowUserGrouping then reports
    /// Error_ObjectNotConnected. Add, Insert and RemoveAt pass this value to the native calls
    /// without checking it.
    /// </summary>
    internal nint NotateId = IntPtr.Zero;

    #region GroupCollection constructors

    /// <summary>
    /// Internal, so only code in this assembly can create a collection; groups are reached through
    /// their owner.
    /// </summary>
    internal GroupCollection() { }

    #endregion

    #region notate id

    /// <summary>
    /// Stores the ID and then pushes it into each group, which passes it on to the group's element
    /// collection and its elements. The count is read before the loop.
    /// </summary>
    internal void SetNotateID(nint NXID)
    {
        int i;
        var LocalGroupCollectionCount = Count;
        NotateId = NXID;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].SetNotateID(NotateId);
    }

    /// <summary>
    /// Disconnects every group, so their properties fall back to their locally recorded values.
    /// </summary>
    internal void ClearNotateID()
    {
        int i;
        var LocalGroupCollectionCount = Count;
        NotateId = IntPtr.Zero;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].ClearNotateID();
    }

    #endregion

    #region internal functions

    /// <summary>
    /// Propagates the layer ID to each group and, through it, to each group's element collection.
    /// </summary>
    internal void SetLayerID(int LID)
    {
        int i;
        var LocalGroupCollectionCount = Count;
        LayerId = LID;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].SetLayerID(LayerId);
    }

    /// <summary>
    /// Also clears every group's ID. A group detached from its layer is left with neither a layer
    /// ID nor a group ID.
    /// </summary>
    internal void ClearLayerID()
    {
        int i;
        var LocalGroupCollectionCount = Count;
        LayerId = 0;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].ClearLayerID();
        ClearGroupID();
    }

    /// <summary>
    /// Resets each group's ID and its element collection's group ID to zero. The collection itself
    /// holds no group ID.
    /// </summary>
    internal void ClearGroupID()
    {
        int i;
        int LocalCount;

        LocalCount = Count;
        for (i = 0; i < LocalCount; i++)
            this[i].ClearGroupID();
    }

    #endregion

    #region public properties

    //AllowUserGrouping Property
    /// <summary>
    /// Allow user creation of groups.
    /// </summary>
    /// <value>Accepts and returns True or False</value>
    public bool AllowUserGrouping
    {
        get
        {
            // The flag is read natively and stored nowhere locally, so an unconnected collection
            // has no value to return.
            if (NotateId != IntPtr.Zero)
            {
                var AllowUserGroupingresult = WorkerImports.WrkrGetAllowUserGrouping(NotateId,
                                                 out var AllowUserGroupingValue);
                if (AllowUserGroupingresult != 0)
                {
                    ErrorHandler.HandleNotateError(AllowUserGroupingresult);
                }
                // Returned even when the call failed, if the error handler returns instead of
                // throwing.
                return AllowUserGroupingValue;
            }
            ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
            // Reached only if the error handler returns after reporting the missing connection.
            return false;
        }

        set
        {
            if (NotateId != IntPtr.Zero)
            {
                // A write while not connected is reported rather than recorded, so it is not
                // applied later on connection.
                var AllowUserGroupingresult = WorkerImports.WrkrSetAllowUserGrouping(NotateId, value);
                if (AllowUserGroupingresult != 0)
                {
                    ErrorHandler.HandleNotateError(AllowUserGroupingresult);
                }
            }
            else
            {
                ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
            }
        }
    }

    #endregion

    #region private methods

    /// <summary>
    /// Copies the Yoked flag, UserString and every user data entry of a new group onto the native
    /// group named by group.GroupId. AddInsertGroup calls it before setting the group's NotateId,
    /// so the group's getters and its user data search read the locally recorded values rather than
    /// the still-empty native group. Name and UserLong are not copied here because they travel in
    /// the create call.
    /// </summary>
    private void SetGroup(Group group)
    {
        int SetGroupresult = WorkerImports.WrkrGrpSetYoked(NotateId, LayerId, group.GroupId, group.Yoked);
        if (SetGroupresult != 0)
        {
            ErrorHandler.HandleNotateError(SetGroupresult);
        }
        SetGroupresult = WorkerImports.WrkrGrpSetUserString(NotateId, LayerId, group.GroupId, group.UserString);
        if (SetGroupresult != 0)
        {
            ErrorHandler.HandleNotateError(SetGroupresult);
        }

        // The same pair of variables holds each key and value in turn while the user data is
        // walked.
        string FirstField;
        string FirstValue;
        try
        {
            // When there is no local entry, the copy depends on the end of the data surfacing as
            // ItemNotFoundException. The catch turns it into an empty key, which stops the copy.
            FirstValue = group.UserDataFindFirst(out FirstField);
        }
        catch (ItemNotFoundException)
        {
            FirstField = "";
            FirstValue = "";
        }
        // An empty key means no entries, and nothing further is copied. An entry whose own key is
        // empty also ends the copy at that point.
        if (FirstField.Length > 0)
        {
            SetGroupresult = WorkerImports.WrkrGrpUserDataAdd(NotateId, LayerId, group.GroupId, FirstField, FirstValue);
            if (SetGroupresult != 0)
            {
                ErrorHandler.HandleNotateError(SetGroupresult);
            }
            try
            {
                // FindNext continues from the cursor that FindFirst reset on the group, so the two
                // calls must run in this order on the same group.
                FirstValue = group.UserDataFindNext(out FirstField);
            }
            catch (ItemNotFoundException)
            {
                FirstField = "";
                FirstValue = "";
            }
            // Each pass adds one entry and then fetches the next. For three entries a, b and c
            // this adds a before the loop, then b and c inside it, and the fourth fetch ends the
            // loop.
            while (FirstField.Length > 0)
            {
                SetGroupresult = WorkerImports.WrkrGrpUserDataAdd(NotateId, LayerId, group.GroupId, FirstField, FirstValue);
                if (SetGroupresult != 0)
                {
                    ErrorHandler.HandleNotateError(SetGroupresult);
                }
                try
                {
                    FirstValue = group.UserDataFindNext(out FirstField);
                }
                catch (ItemNotFoundException)
                {
                    FirstField = "";
                    FirstValue = "";
                }
            }
        }

    }

    /// <summary>
    /// Replaces the list contents with wrappers for the groups the native layer currently holds,
    /// then reloads each group's elements, whose wrappers take their parent from ParentLayer.
    /// </summary>
    internal void Reload(Layer ParentLayer)
    {
        Group group;
        int NewID;
        int GetGroupIdRes;

        // InnerList bypasses the CollectionBase hooks and this class's RemoveAt, so no native
        // group is destroyed by this clear.
        InnerList.Clear();
        GetGroupIdRes = WorkerImports.WrkrGrpGetFirstGroupID(NotateId, LayerId, out NewID);
        if (GetGroupIdRes != 0)
        {
            ErrorHandler.HandleNotateError(GetGroupIdRes);
        }
        // A group ID of zero marks the end of the native enumeration, including when the layer has
        // no groups.
        while (NewID != 0)
        {
            group = new Group();
            group.SetNotateID(NotateId);
            group.SetLayerID(LayerId);
            group.SetGroupID(NewID);

            // AddInternal is used because these groups already exist natively. Going through Add
            // would create a second native group for each one.
            AddInternal(group);
            group.GroupElements.Reload(ParentLayer);

            GetGroupIdRes = WorkerImports.WrkrGrpGetNextGroupID(NotateId, LayerId, out NewID);
            if (GetGroupIdRes != 0)
            {
                ErrorHandler.HandleNotateError(GetGroupIdRes);
            }
        }
    }

    /// <summary>
    /// Linear search that returns the first group with the given ID, or null when none matches.
    /// </summary>
    internal Group FindGroupID(int MatchGroupID)
    {
        int i;
        int LocalGroupCount;

        LocalGroupCount = Count;
        for (i = 0; i < LocalGroupCount; i++)
        {
            if (this[i].GroupId == MatchGroupID)
                return this[i];
        }
        return null;
    }

    /// <summary>
    /// Destroys the native group and then disconnects the wrapper, so its properties afterwards
    /// read and write only the local fields. It returns false when the native call fails and the
    /// error handler returns.
    /// </summary>
    internal bool RemoveGroup(Group group)
    {
        var result = 0;

        result = WorkerImports.WrkrGrpDestroyGroup(NotateId, LayerId, group.GroupId);
        if (result != 0)
        {
            ErrorHandler.HandleNotateError(result);
            return false;
        }
        // The IDs are cleared only after the native destroy succeeds, so a failed destroy leaves
        // the group still connected.
        group.ClearNotateID();
        group.ClearLayerID();
        group.ClearGroupID();
        return true;
    }

    #endregion

    #region Public and Internal Methods

    //Add
    /// <summary>
    /// Creates the group and adds it to the collection.
    /// </summary>
    /// <param name="group">Group to add.</param>
    public int Add(Group group)
    {


        // The native group is created first. The list entry is added only if creation succeeded,
        // and List.Add runs OnValidate and returns the new index.
        if (AddInsertGroup(group) == true)
        {
            return List.Add(group);
        }

        string bstr;
        bstr = string.Format(System.Globalization.CultureInfo.CurrentUICulture, "Could not add/insert group ");
        throw new System.ArgumentException(bstr);
    }
    //Internal Add
    internal int AddInternal(Group group)
    {
        // Adds to the list only, with no native call. It is used for groups that already exist
        // natively.
        return List.Add(group);
    }

    //AddInsertGroup
    internal bool AddInsertGroup(Group group)
    {
        // Name and UserLong are sent in the create call, which returns the new group ID. The
        // remaining settings are copied afterwards by SetGroup.
        int GroupID;
        var result = 0;

        //Here is the CreateGroup call
        result = WorkerImports.WrkrGrpCreateGroup(NotateId, LayerId, group.Name, group.UserLong, out GroupID);
        if (result != 0)
        {
            ErrorHandler.HandleNotateError(result);
            return false;
        }
        // Layer and group IDs are set before SetGroup, but NotateId is set only afterwards, so
        // SetGroup still reads the values recorded while the group was unconnected.
        group.SetLayerID(LayerId);
        group.SetGroupID(GroupID);
        //Sets Group info after group is created
        SetGroup(group);

        // From here on, the group's properties go to the native group.
        group.SetNotateID(NotateId);
        return true;
    }
    //default Item Property
    /// <summary>
    /// Gets or sets the group at the specified index.
    /// </summary>
    public Group this[int index]
    {
        get
        {
            // Valid indexes run from 0 to Count - 1. With Count 3, index 3 or -1 throws
            // ArgumentOutOfRangeException.
            if (index > Count - 1 || index < 0)
            {
                System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
                string msg = "Bad index: {0:d}";
                string bstr;
                bstr = string.Format(culture, msg, index);

                throw new System.ArgumentOutOfRangeException(bstr);
            }
            return (Group)List[index];
        }

        // Replaces only the list slot, which runs OnValidate. No native group is created or
        // destroyed.
        set
        {
            if (index > Count - 1 || index < 0)
            {
                System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
                string msg = "Bad index: {0:d}";
                string bstr;
                bstr = string.Format(culture, msg, index);

                throw new System.ArgumentOutOfRangeException(bstr);
            }

            List[index] = value;
        }
    }

    //RemoveAt
    /// <summary>
    /// Destroys the group at the specified index and removes it from the collection.
    /// </summary>
    public void RemoveAt(int index)
    {
        // Index range is the same as the indexer's.
        if (index > Count - 1 || index < 0)
        {
            System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
            string msg = "Bad index: {0:d}";
            string bstr;
            bstr = string.Format(culture, msg, index);

            throw new System.ArgumentOutOfRangeException(bstr);
        }

        // If the native destroy fails and the handler returns, the group stays in the list.
        if (RemoveGroup(this[index]) == true)
        {
            //Remove after everything else has been changed first
            List.RemoveAt(index);
        }
    }

    //clear
    /// <summary>
    /// Destroys all groups and empties the collection.
    /// </summary>
    public new void Clear()
    {
        int i;

        // Removal runs from the last index down, so removing an entry never shifts the indexes
        // still to be visited. With 3 groups the calls are RemoveAt(2), RemoveAt(1) and then
        // RemoveAt(0).
        var Count = this.Count;
        if (Count == 1)
        {
            RemoveAt(0);
        }
        else
        {
            if (Count > 1)
            {
                for (i = Count; i > 0; i--)
                {
                    RemoveAt(i - 1);
                }
            }
        }
        // Drops any groups left because their native destroy failed, without calling native code
        // for them.
        base.Clear();
    }



    //Insert
    /// <summary>
    /// Creates the group and inserts it at the specified index.
    /// </summary>
    public void Insert(int index, Group group)
    {
        // An index above Count does nothing at all: no native group is created and no exception is
        // thrown. With Count 2, index 2 appends and index 3 is ignored.
        var Count = this.Count;
        if (index <= Count)
        {
            if (AddInsertGroup(group) == true)
            {
                List.Insert(index, group);
            }
            else
            {
                string bstr;
                bstr = string.Format(System.Globalization.CultureInfo.CurrentUICulture, "Could not add/insert group ");
                throw new System.ArgumentException(bstr);
            }
        }
    }

    //Remove
    /// <summary>
    /// Destroys the specified group and removes it from the collection.
    /// </summary>
    public void Remove(Group group)
    {
        // Compares references, since Group defines no equality. An unlisted group leaves i equal
        // to LoopCount, and nothing is removed.
        int i;
        var LoopCount = Count;
        for (i = 0; i < LoopCount; i++)
        {
            if (this[i] == group) break;
        }
        if (i < LoopCount)
        {
            RemoveAt(i);
        }
    }

    //Contains
    /// <summary>
    /// Is specified notate group in collection?
    /// </summary>
    /// <param name="group"></param>
    /// <returns>True if in collection.</returns>
    public bool Contains(Group group)
    {
        // Reference comparison, as in Remove.
        int i;
        var LoopCount = Count;
        for (i = 0; i < LoopCount; i++)
        {
            if (this[i] == group)
            {
                return true;
            }
        }
        return false;
    }

    //CopyTo
    /// <summary>
    /// Copies the groups to an array, starting at the specified index.
    /// </summary>
    public void CopyTo(Group[] array, int index)
    {
        List.CopyTo(array, index);
    }

    //IndexOf
    /// <summary>
    /// Returns the index of the specified group.
    /// </summary>
    public int IndexOf(Group value)
    {
        // List.IndexOf uses Equals, which Group does not override, so this is a reference match;
        // it returns -1 when the group is absent.
        return List.IndexOf(value); ;
    }


    #endregion

    #region On-events

    //OnValidate
    /// <summary>
    /// Accepts only Group objects.
    /// </summary>
    protected override void OnValidate(object value)
    {
        // The exception message comes from the BadDocValue resource. The manager is built on every
        // validation.
        var NotateXpressManager = new System.Resources.ResourceManager("en-US",
         System.Reflection.Assembly.GetExecutingAssembly());


        // Requires the exact Group type, so instances of classes derived from Group are rejected
        // here.
        if (value.GetType() != typeof(Group))
        {
            throw new System.ArgumentException(NotateXpressManager.GetString("BadDocValue",
                   System.Globalization.CultureInfo.CurrentUICulture), "value");
        }
    }

    #endregion

    #region IDisposable impl

    /// <summary>
    /// Destroys the native groups as well as emptying the list, so dispose only a collection whose
    /// groups should go.
    /// </summary>
    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }

    /// <summary>
    /// Calls RemoveAt from the last index down. A group whose native destroy fails stays in the
    /// list and is not retried, because disposed is then set.
    /// </summary>
    private void Dispose(bool disposing)
    {
        if (!disposed)
        {
            if (disposing)
            {
                // get rid of all the elements
                for (int i = Count - 1; i >= 0; i--)
                {
                    RemoveAt(i);
                }
            }
        }
        disposed = true;
    }

    #endregion
} //End of GroupCollection


//
//-------------------------------------------------------------------
//              Group Element Collection
//-------------------------------------------------------------------
//
/// <summary>
/// GroupElementCollection strongly types the collection of Element objects.
/// </summary>
public class GroupElementCollection : System.Collections.CollectionBase, IDisposable
{
    /// <summary>
    /// Guards Dispose so the detaching loop runs at most once.
    /// </summary>
    private bool disposed;

    //GroupElementCollection globals
    internal int LayerId;

    /// <summary>
    /// ID of the native group whose items this collection lists. Group.SetGroupID sets it and
    /// Group.ClearGroupID resets it to zero.
    /// </summary>
    internal int GroupId;

    /// <summary>
    /// Zero means not connected. GroupBoundingRectangle and GroupSelected check it, but
    /// GroupInvert, GroupMirror and the add and remove paths pass it through as is.
    /// </summary>
    internal nint NotateId = IntPtr.Zero;

    #region GroupElementCollection constructors

    internal GroupElementCollection() { }

    #endregion

    #region notate id

    /// <summary>
    /// Pushes the ID into each listed element. Elements share this ID with their layer's element
    /// collection.
    /// </summary>
    internal void SetNotateID(nint NXID)
    {
        int i;
        var LocalGroupCollectionCount = Count;
        NotateId = NXID;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].SetNotateID(NotateId);
    }

    internal void ClearNotateID()
    {
        int i;
        var LocalGroupCollectionCount = Count;
        NotateId = IntPtr.Zero;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].ClearNotateID();
    }

    #endregion

    #region internal functions

    internal void SetLayerID(int LID)
    {
        int i;
        var LocalGroupCollectionCount = Count;
        LayerId = LID;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].SetLayerID(LayerId);
    }

    /// <summary>
    /// Leaves GroupId untouched. Clearing the group ID is a separate call made through
    /// Group.ClearGroupID.
    /// </summary>
    internal void ClearLayerID()
    {
        int i;
        var LocalGroupCollectionCount = Count;
        LayerId = 0;
        for (i = 0; i < LocalGroupCollectionCount; i++)
            this[i].ClearLayerID();

    }

    /// <summary>
    /// Stored only here, because elements do not carry a group ID.
    /// </summary>
    internal void SetGroupID(int GID)
    {
        GroupId = GID;
    }

    internal void ClearGroupID()
    {
        GroupId = 0;
    }

    #endregion

    #region public properties
    //GroupBoundingRectangle Property
    /// <summary>
    /// The smallest rectangle that contains all the elements in the group, in pixels.
    /// </summary>
    /// <value>accepts and returns a Rectangle object.</value>
    public System.Drawing.Rectangle GroupBoundingRectangle
    {
        get
        {
            // Native code returns edges, which are turned into a location and a size.
            int left_pos;
            int right_pos;
            int top_pos;
            int bottom_pos;

            var BoundingRectangle = new System.Drawing.Rectangle(0, 0, 0, 0);
            if (NotateId != IntPtr.Zero)
            {
                var result = WorkerImports.WrkrGrpGetRect(NotateId, LayerId, GroupId, out left_pos, out top_pos,
                   out right_pos, out bottom_pos);
                // For left 10, top 20, right 110 and bottom 70, the result is Location (10,20),
                // Width 100 and Height 50. The rectangle is built before the return code is
                // checked.
                BoundingRectangle.Height = bottom_pos - top_pos;
                BoundingRectangle.Width = right_pos - left_pos;
                BoundingRectangle.Location = new System.Drawing.Point(left_pos, top_pos);

                if (result != 0)
                {
                    ErrorHandler.HandleNotateError(result);
                }
                return BoundingRectangle;
            }
            ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
            // When not connected, an empty rectangle at (0,0) is returned, if the error handler
            // returns.
            return BoundingRectangle;
        }
        set
        {
            if (NotateId != IntPtr.Zero)
            {
                // Right and Bottom are X + Width and Y + Height, so the getter's conversion
                // round-trips. A Rectangle of (10,20,100,50) is sent as 10, 20, 110, 70.
                var result = WorkerImports.WrkrGrpSetRect(NotateId, LayerId, GroupId, value.Left, value.Top, value.Right, value.Bottom);
                if (result != 0)
                {
                    ErrorHandler.HandleNotateError(result);
                }

            }
            else
            {
                ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
            }
        }
    }

    //GroupSelected Property:  is group selected?
    /// <summary>
    /// Is Group Selected?
    /// </summary>
    /// <value>accepts and returns true or false.</value>
    public bool GroupSelected
    {
        get
        {
            // Defaults to false, which is the value returned when not connected and the handler
            // returns.
            var GroupSelectedValue = false;
            if (NotateId != IntPtr.Zero)
            {
                var result = WorkerImports.WrkrGrpGetSelected(NotateId, LayerId, GroupId, out GroupSelectedValue);
                if (result != 0)
                {
                    ErrorHandler.HandleNotateError(result);
                }
                return GroupSelectedValue;
            }
            ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
            return GroupSelectedValue;
        }
        set
        {
            if (NotateId != IntPtr.Zero)
            {
                var result = WorkerImports.WrkrGrpSetSelected(NotateId, LayerId, GroupId, value);
                if (result != 0)
                {
                    ErrorHandler.HandleNotateError(result);
                }
            }
            else
            {
                ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
            }
        }
    }
    #endregion

    #region public methods

    //GroupInvert():  invert group
    /// <summary>
    /// Inverts the elements of the group.
    /// </summary>
    public void GroupInvert()
    {
        // No connection check is made here; NotateId is passed as it stands and any nonzero code
        // goes to the error handler.
        var Invertresult = WorkerImports.WrkrGrpInvert(NotateId, LayerId, GroupId);
        if (Invertresult != 0)
        {
            ErrorHandler.HandleNotateError(Invertresult);
        }
    }

    //GroupMirror():  mirror group
    /// <summary>
    /// Mirrors the elements of the group.
    /// </summary>
    public void GroupMirror()
    {
        // Same pattern as GroupInvert, with no connection check.
        var Mirrorresult = WorkerImports.WrkrGrpMirror(NotateId, LayerId, GroupId);
        if (Mirrorresult != 0)
        {
            ErrorHandler.HandleNotateError(Mirrorresult);
        }
    }
    #endregion

    #region private methods

    /// <summary>
    /// Builds the wrapper that matches a native type code. Each wrapper gets this collection's
    /// NotateId, the given layer's ID, element ID Data and the layer's Elements as parent. It is
    /// then added to the list only. A code not listed in the switch adds nothing.
    /// </summary>
    internal void CreateAnElementGEC(int AnnType, Layer AnnEventCurrentLayer, int Data)
    {
        switch (AnnType)
        {
            case (int)ElementType.AnnTextType:
                var Text = new TextTool();
                Text.SetNotateID(NotateId);
                Text.SetLayerID(AnnEventCurrentLayer.LayerID);
                Text.SetElementID(Data);
                Text.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(Text);
                break;
            case (int)ElementType.AnnRectType:
                var Rect = new RectangleTool();
                Rect.SetNotateID(NotateId);
                Rect.SetLayerID(AnnEventCurrentLayer.LayerID);
                Rect.SetElementID(Data);
                Rect.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(Rect);
                break;
            case (int)ElementType.AnnEllipseType:
                var Ellip = new EllipseTool();
                Ellip.SetNotateID(NotateId);
                Ellip.SetLayerID(AnnEventCurrentLayer.LayerID);
                Ellip.SetElementID(Data);
                Ellip.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(Ellip);
                break;
            case (int)ElementType.AnnPolygonType:
                var Poly = new PolygonTool();
                Poly.SetNotateID(NotateId);
                Poly.SetLayerID(AnnEventCurrentLayer.LayerID);
                Poly.SetElementID(Data);
                Poly.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(Poly);
                break;
            case (int)ElementType.AnnPolylineType:
                var PolyLine = new PolyLineTool();
                PolyLine.SetNotateID(NotateId);
                PolyLine.SetLayerID(AnnEventCurrentLayer.LayerID);
                PolyLine.SetElementID(Data);
                PolyLine.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(PolyLine);
                break;
            case (int)ElementType.AnnLineType:
                var Line = new LineTool();
                Line.SetNotateID(NotateId);
                Line.SetLayerID(AnnEventCurrentLayer.LayerID);
                Line.SetElementID(Data);
                Line.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(Line);
                break;
            case (int)ElementType.AnnFreehandType:
                var FHTool = new FreeHandTool();
                FHTool.SetNotateID(NotateId);
                FHTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                FHTool.SetElementID(Data);
                FHTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(FHTool);
                break;
            case (int)ElementType.AnnStampType:
                var StampTool = new StampTool();
                StampTool.SetNotateID(NotateId);
                StampTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                StampTool.SetElementID(Data);
                StampTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(StampTool);
                break;
            case (int)ElementType.AnnImageType:
                var ImageTool = new ImageTool();
                ImageTool.SetNotateID(NotateId);
                ImageTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                ImageTool.SetElementID(Data);
                ImageTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(ImageTool);
                break;
            case (int)ElementType.AnnButtonType:
                var ButtonTool = new ButtonTool();
                ButtonTool.SetNotateID(NotateId);
                ButtonTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                ButtonTool.SetElementID(Data);
                ButtonTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(ButtonTool);
                break;
            case (int)ElementType.AnnRulerType:
                var RulerTool = new RulerTool();
                RulerTool.SetNotateID(NotateId);
                RulerTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                RulerTool.SetElementID(Data);
                RulerTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(RulerTool);
                break;
            case (int)ElementType.AnnProtractorType:
                var ProtractorTool = new ProtractorTool();
                ProtractorTool.SetNotateID(NotateId);
                ProtractorTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                ProtractorTool.SetElementID(Data);
                ProtractorTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(ProtractorTool);
                break;
            case (int)ElementType.AnnHighlightType:
                var HLTool = new BlockHighlightTool();
                HLTool.SetNotateID(NotateId);
                HLTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                HLTool.SetElementID(Data);
                HLTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(HLTool);
                break;
            case (int)ElementType.AnnNoteType:
                var NTool = new NoteTool();
                NTool.SetNotateID(NotateId);
                NTool.SetLayerID(AnnEventCurrentLayer.LayerID);
                NTool.SetElementID(Data);
                NTool.SetParent(AnnEventCurrentLayer.Elements);
                AddInternal(NTool);
                break;
        }
    }

    /// <summary>
    /// The list is not cleared here. GroupCollection.Reload calls this only on newly created
    /// groups, whose collections start empty.
    /// </summary>
    internal void Reload(Layer ParentLayer)
    {

        int GetItemID;
        int GetItemIdRes;
        //Error code results

        GetItemIdRes = WorkerImports.WrkrGrpGetFirstItem(NotateId, LayerId, GroupId, out GetItemID);
        if (GetItemIdRes != 0)
        {
            ErrorHandler.HandleNotateError(GetItemIdRes);
        }

        // An item ID of zero ends the enumeration, including for an empty group.
        while (GetItemID != 0)
        {
            // The element's type code selects which wrapper CreateAnElementGEC builds.
            WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, GetItemID, Attributes.ObjType, out long Type);
            CreateAnElementGEC((int)Type, ParentLayer, GetItemID);

            GetItemIdRes = WorkerImports.WrkrGrpGetNextItem(NotateId, LayerId, GroupId, out GetItemID);
            if (GetItemIdRes != 0)
            {
                ErrorHandler.HandleNotateError(GetItemIdRes);
            }
        }
    }

    /// <summary>
    /// Linear search on ElementId that returns the first match, or null.
    /// </summary>
    internal Element FindElementID(int MatchElementID)
    {
        int i;
        int LocalGroupCount;

        LocalGroupCount = Count;
        for (i = 0; i < LocalGroupCount; i++)
        {
            if (this[i].ElementId == MatchElementID)
                return this[i];
        }
        return null;
    }

    /// <summary>
    /// Only detaches the element from the native group; the element's own IDs are left as they are.
    /// It returns false when the native call fails and the handler returns.
    /// </summary>
    internal bool RemoveElement(Element element)
    {
        var result = WorkerImports.WrkrGrpRemoveItem(NotateId, LayerId, GroupId, element.ElementId);

        if (result != 0)
        {
            ErrorHandler.HandleNotateError(result);
            return false;
        }

        return true;
    }

    //Internal Add for Reload
    internal int AddInternal(Element element)
    {
        // Adds to the list only, with no native call.
        return List.Add(element);
    }

    #endregion

    #region Public and Internal Methods

    //Add
    /// <summary>
    /// Adds an element to the group.
    /// </summary>
    /// <param name="element">Element to add.</param>
    public int Add(Element element)
    {

        // Attaches natively first; the list entry is added only on success.
        if (AddInsertElement(element) == true)
        {
            return List.Add(element);
        }

        string bstr;
        bstr = string.Format(System.Globalization.CultureInfo.CurrentUICulture, "Could not add/insert element ");
        throw new System.ArgumentException(bstr);
    }

    //AddInsertElement
    internal bool AddInsertElement(Element element)
    {
        int i, Count;

        // If the error handler returns, the native add is still attempted with the element's ID.
        if (element.NotateId == IntPtr.Zero)
        {
            ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
        }


        var result = WorkerImports.WrkrGrpAddItem(NotateId, LayerId, GroupId, element.ElementId);
        if (result != 0)
        {
            ErrorHandler.HandleNotateError(result);
            return false;
        }

        // After the native add, the element is dropped from the lists of the other groups reached
        // through element.Parent.Parent that list the same element ID. If element 7 is listed
        // under group 2 and is added to group 5, group 2's list loses it.
        if (element.Parent.Parent.Groups.Count > 1)
        {
            Count = element.Parent.Parent.Groups.Count;
            for (i = 0; i < Count; i++)
            {
                if (element.Parent.Parent.Groups[i].GroupId != GroupId
                   && element.Parent.Parent.Groups[i].GroupElements.FindElementID(element.ElementId) != null)
                {
                    // List.Remove bypasses RemoveAt, so no native detach is sent for the other
                    // group.
                    element.Parent.Parent.Groups[i].GroupElements.List.Remove(element);
                }
            }
        }

        return true;
    }

    //default Item Property
    /// <summary>
    /// Gets or sets the element at the specified index.
    /// </summary>
    public Element this[int index]
    {
        get
        {
            // Valid indexes run from 0 to Count - 1.
            if (index > Count - 1 || index < 0)
            {
                System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
                string msg = "Bad index: {0:d}";
                string bstr;
                bstr = string.Format(culture, msg, index);

                throw new System.ArgumentOutOfRangeException(bstr);
            }
            return (Element)List[index];
        }

        // Replaces only the list slot, with no native attach or detach.
        set
        {
            if (index > Count - 1 || index < 0)
            {
                System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
                string msg = "Bad index: {0:d}";
                string bstr;
                bstr = string.Format(culture, msg, index);

                throw new System.ArgumentOutOfRangeException(bstr);
            }

            List[index] = value;
        }
    }

    //RemoveAt
    /// <summary>
    /// Removes the element at the specified index from the group.
    /// </summary>
    public void RemoveAt(int index)
    {
        if (index > Count - 1 || index < 0)
        {
            System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
            string msg = "Bad index: {0:d}";
            string bstr;
            bstr = string.Format(culture, msg, index);

            throw new System.ArgumentOutOfRangeException(bstr);
        }

        // If the native detach fails and the handler returns, the element stays listed.
        if (RemoveElement(this[index]) == true)
        {
            //Remove after everything else has been changed first
            List.RemoveAt(index);
        }
    }

    //RemoveNet
    /// <summary>
    /// Removes the element at the specified index from the collection only.
    /// </summary>
    internal void RemoveNet(int index)
    {
        // Removes the list entry without touching the native group.
        if (index > Count - 1 || index < 0)
        {
            System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentUICulture;
            string msg = "Bad index: {0:d}";
            string bstr;
            bstr = string.Format(culture, msg, index);

            throw new System.ArgumentOutOfRangeException(bstr);
        }

        List.RemoveAt(index);
    }

    //clear
    /// <summary>
    /// Removes all elements from the group.
    /// </summary>
    public new void Clear()
    {
        int i;

        // Removes from the last index down so the remaining indexes stay valid, detaching each
        // element natively.
        var Count = this.Count;
        if (Count == 1)
        {
            RemoveAt(0);
        }
        else
        {
            if (Count > 1)
            {
                for (i = Count; i > 0; i--)
                {
                    RemoveAt(i - 1);
                }
            }
        }
        // Empties the list, dropping any elements whose native detach failed.
        base.Clear();
    }

    //Insert
    /// <summary>
    /// Adds the element to the group and inserts it at the specified index.
    /// </summary>
    public void Insert(int index, Element element)
    {
        // An index above Count is silently ignored, with no native call.
        var Count = this.Count;
        if (index <= Count)
        {
            if (AddInsertElement(element) == true)
            {
                List.Insert(index, element);
            }
            else
            {
                string bstr;
                bstr = string.Format(System.Globalization.CultureInfo.CurrentUICulture, "Could not add/insert element ");
                throw new System.ArgumentException(bstr);
            }
        }
    }

    //Remove
    /// <summary>
    /// Removes the specified element from the group.
    /// </summary>
    public void Remove(Element element)
    {
        // Reference comparison; an element not in the list is ignored.
        int i;
        var LoopCount = Count;
        for (i = 0; i < LoopCount; i++)
        {
            if (this[i] == element) break;
        }
        if (i < LoopCount)
        {
            RemoveAt(i);
        }
    }

    //Contains
    /// <summary>
    /// Is specified notate element in collection?
    /// </summary>
    /// <param name="element"></param>
    /// <returns>True if in collection.</returns>
    public bool Contains(Element element)
    {
        int i;
        var LoopCount = Count;
        for (i = 0; i < LoopCount; i++)
        {
            if (this[i] == element)
            {
                return true;
            }
        }
        return false;
    }

    //CopyTo
    /// <summary>
    /// Copies the elements to an array, starting at the specified index.
    /// </summary>
    public void CopyTo(Element[] array, int index)
    {
        List.CopyTo(array, index);
    }

    //IndexOf
    /// <summary>
    /// Returns the index of the specified element.
    /// </summary>
    public int IndexOf(Element value)
    {
        return List.IndexOf(value); ;
    }


    #endregion

    #region On-events
    //On... Functions
    /// <summary>
    /// Accepts only Element objects.
    /// </summary>
    protected override void OnValidate(object value)
    {
        var NotateXpressManager = new System.Resources.ResourceManager("en-US",
           System.Reflection.Assembly.GetExecutingAssembly());


        // Accepts any Element subtype, which the tool wrappers built by CreateAnElementGEC need.
        if (!(value is Element))
        {
            throw new System.ArgumentException(NotateXpressManager.GetString("BadDocValue",
            System.Globalization.CultureInfo.CurrentUICulture), "value");
        }
    }

    #endregion

    #region IDisposable impl

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }

    /// <summary>
    /// Detaches every listed element from the native group through RemoveAt, from the last index
    /// down.
    /// </summary>
    private void Dispose(bool disposing)
    {
        if (!disposed)
        {
            if (disposing)
            {
                // get rid of all the elements
                for (int i = Count - 1; i >= 0; i--)
                {
                    RemoveAt(i);
                }
            }
        }
        disposed = true;
    }

    #endregion
} //End of GroupElementCollection
