/*
 * Finds the largest table-like region of a parsed HTML page, predicts which nesting layer of it
 * holds the repeated records, and exposes that layer as read-only lists for data binding.
 * LANVAFENOracle narrows the page to a region and picks the layer with the fewest text-less
 * elements; its factory methods pass both to the table classes. LANVAFENOracleTable makes one
 * column per ancestor layer with text plus the layer itself, while LANVAFENOracleTreeTable makes
 * one column per leaf path under the layer's elements, optionally with tag and attribute values
 * named in Collectables. Rows are built from the current schema, so it must exist first. A
 * TreeView control mirrors an element tree.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Windows.Forms;

using TableProvider;

using LANVAFENOracle.Patterns;

namespace LANVAFENOracle
{
	/// <summary>
	/// Encapsulates the DOM model.
	/// Creates an LANVAFEN Oracle from source HTML and Template.
	/// </summary>
	public class LANVAFENOracle : LANVAFENOracleElement
	{
		/// <summary>
		/// Used twice: as the share of the page's estimated area a candidate region must reach, and
		/// as the precision with which IterateInfoArea keeps narrowing to a child region. Example:
		/// a 1000 by 800 page needs a region of at least 640000.
		/// </summary>
		public const double AreaEstimationCoefficient = .8;
		/// <summary>
		/// Raised once, at the end of the constructor.
		/// </summary>
		public event System.EventHandler PredictionCompleted;

		/// <summary>
		/// The region chosen by the constructor, either the whole page (this) or a new element
		/// wrapping the narrowed candidate; layer prediction and all table factories work on it.
		/// </summary>
		LANVAFENOracleElement infoArea;
		/// <summary>
		/// Layer of infoArea whose elements are taken as records; set once in the constructor and
		/// passed to every table this class creates.
		/// </summary>
		private int predictedLayerIndex;

		public LANVAFENOracleElement InfoArea
		{
			get
			{
				return infoArea;
			}
		}

		/// <summary>
		/// Returns a new table on each call; the predicted layer is passed so the schema starts
		/// there rather than at the table's own guess.
		/// </summary>
		public LANVAFENOracleTreeTable GetOracleTreeTable()
		{
			return new LANVAFENOracleTreeTable(infoArea, predictedLayerIndex);
		}

		public LANVAFENOracleTreeTable GetOracleTreeTable(Collectables collectables)
		{
			return new LANVAFENOracleTreeTable(infoArea, predictedLayerIndex, collectables);
		}

		public LANVAFENOracleTable GetOracleTable()
		{
			return new LANVAFENOracleTable(infoArea, predictedLayerIndex);
		}

		/// <summary>
		/// Compared case-sensitively by IsInfoAreaTag, so element tag names must match these
		/// upper-case forms exactly.
		/// </summary>
		string[] infoAreaTags = new string[] { "TABLE", "TD", "TH" };
		private cultures _culture;

		public LANVAFENOracle(string strHTML, string strTemplate, cultures culture)
			: base(strHTML, strTemplate, culture)
		{
            _culture = culture;
			// Threshold for FindLargestInfoArea. It is passed by ref and comes back as the footage
			// of the winning candidate, which IterateInfoArea then uses as the parent footage.
			double largestInfoArea = EstimatedHeight * EstimatedWidth * AreaEstimationCoefficient;
			LANVAFENElement largestAreaCandidate = FindLargestInfoArea(this, ref largestInfoArea);
			// Null means no TABLE, TD or TH reaches the threshold, so the whole page becomes the
			// info area.
			if(largestAreaCandidate == null)
				infoArea = this;
			else
			{
				largestAreaCandidate = IterateInfoArea(largestAreaCandidate, largestInfoArea, AreaEstimationCoefficient);
				infoArea = new LANVAFENOracleElement(largestAreaCandidate, _culture);
			}
			// Highest layer index to examine. If it is -1, the array is empty, both loops below
			// are skipped and predictedLayerIndex stays 0.
			int pathCount = infoArea.FindMostPossibleLayerIndex();
			int[] emptyLayers = new int[pathCount + 1];
			int minimalEmptyRows = int.MaxValue;
			// Counts the text-less elements of every layer and keeps the smallest count.
			for(int i = pathCount; i >= 0; i--)
			{
				emptyLayers[i] = countEmptyRows(infoArea, i);
				if(minimalEmptyRows > emptyLayers[i])
					minimalEmptyRows = emptyLayers[i];
			}
			// From the top layer down, finds the first layer with the minimal count, then moves
			// down while the next lower layer has the same count, so the lowest layer of that
			// contiguous run wins. Example: counts 3,0,0,2 for layers 0 to 3 give layer 1; counts
			// 3,0,0,2,0 give layer 4.
			for(int i = pathCount; i >= 0; i--)
			{
				if(minimalEmptyRows == emptyLayers[i])
				{
					for(; i > 0; i--)
					{
						if(minimalEmptyRows != emptyLayers[i - 1])
							break;
					}
					predictedLayerIndex = i;
					break;
				}
			}

			// Subscribing the empty handler first keeps the invocation list non-null, so raising
			// the event here cannot fail for lack of subscribers; no other handler can be attached
			// yet at this point.
			PredictionCompleted += new EventHandler(LANVAFENOracle_PredictionCompleted);
			PredictionCompleted(this, new EventArgs());
		}

		/// <summary>
		/// Counts elements of one layer whose inner text has no text according to HasText; this is
		/// the emptiness score used for layer prediction.
		/// </summary>
		private int countEmptyRows(LANVAFENOracleElement elem, int cascadeIndex)
		{
			int result = 0;
			for(int i = elem.Cascades[cascadeIndex].Count - 1; i >= 0; i--)
			{
				if(!LANVAFENUtil.HasText(elem.Cascades[cascadeIndex][i].innerText, false))
					result++;
			}
			return result;
		}

		/// <summary>
		/// Climbs from elem's parent to the first ancestor tagged as a table; shift reports how
		/// many steps that took, starting at 1 for the direct parent. Example: from a cell whose
		/// ancestors are a row, a body and then the table element, shift is 3.
		/// </summary>
		public LANVAFENElement FindParentTable(LANVAFENElement elem, out int shift)
		{
			LANVAFENElement result = elem.Parent;
			shift = 1;
			while(result.TagName != LANVAFENUtil.TableTagName)
			{
				result = result.Parent;
				shift++;
			}
			return result;
		}

		/// <summary>
		/// Scans layers from the top down and keeps only a strictly larger probability, so on ties
		/// the highest layer wins. With no layers it returns -1; if no probability exceeds -1 it
		/// returns the top layer.
		/// </summary>
		public int FindMostPossibleLayerIndex(LANVAFENOracleElement elem)
		{
			int index = elem.Cascades.Count - 1;
			int maxProbability = -1;
			for(int i = index; i > -1; i--)
			{
				if(maxProbability < elem.CascadeProbabilities[i])
				{
					index = i;
					maxProbability = elem.CascadeProbabilities[i];
				}
			}
			return index;
		}

		/// <summary>
		/// Recursively descends into the largest TABLE, TD or TH below the current region while
		/// that child keeps at least precision times both the parent's footage and the parent's
		/// information index. Example with precision 0.8: a 600000 child of a 675000 parent passes
		/// the area test (needs 540000) and is followed if its information index also passes. The
		/// deepest region reached is returned; with no candidate the parent itself comes back.
		/// </summary>
		LANVAFENElement IterateInfoArea(LANVAFENElement parentInfoArea, double parentInfoAreaFootage, double precision)
		{
			double largestInfoAreaFootage = 0;
			// A zero threshold lets any descendant with one of the info-area tags be a candidate;
			// the ref value returns its footage.
			LANVAFENElement largestInfoArea = FindLargestInfoArea(parentInfoArea, ref largestInfoAreaFootage);
			if(largestInfoArea == null)
				return parentInfoArea;
			if(
				(largestInfoAreaFootage >= parentInfoAreaFootage * precision) &&
				(largestInfoArea.GetInformationIndex(_culture) >= parentInfoArea.GetInformationIndex(_culture) * precision)
				)
			{
				parentInfoArea = IterateInfoArea(largestInfoArea, largestInfoAreaFootage, precision);
				parentInfoAreaFootage = largestInfoAreaFootage;
			}
			return parentInfoArea;
		}

		bool IsInfoAreaTag(string tagName)
		{
			foreach(string tag in infoAreaTags)
			{
				if(tag == tagName)
					return true;
			}
			return false;
		}

		/// <summary>
		/// Depth-first search for the info-area element with the largest estimated area at or above
		/// largestFootage, which is raised as better ones are found. Each child is tested itself,
		/// then its subtree is searched from zero and its winner compared; with &gt;= a later
		/// element of equal area replaces an earlier one. Returns null when nothing reaches the
		/// starting threshold.
		/// </summary>
		LANVAFENElement FindLargestInfoArea(LANVAFENElement inElement, ref double largestFootage)
		{
			LANVAFENElement result = null;
			foreach(LANVAFENElement elem in inElement.childNodes)
			{
				double footage = 0;
				if(IsInfoAreaTag(elem.TagName))
				{
					footage = elem.EstimatedWidth * elem.EstimatedHeight;
					if(footage >= largestFootage)
					{
						largestFootage = footage;
						result = elem;
					}
				}
				// Reset so the nested search is not bounded by this level's threshold; its winner
				// is compared against largestFootage afterwards.
				footage = 0;
				LANVAFENElement nestedInArea = FindLargestInfoArea(elem, ref footage);
				if(nestedInArea != null)
				{
					if(footage >= largestFootage)
					{
						largestFootage = footage;
						result = nestedInArea;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Does nothing; it exists so PredictionCompleted has a subscriber when the constructor
		/// raises it.
		/// </summary>
		void LANVAFENOracle_PredictionCompleted(object sender, EventArgs e)
		{
		}
	}

	/// <summary>
	/// One record of a LANVAFENOracleTreeTable: a layer element plus the table's shared path list
	/// and finetune dictionary, resolving each column when it is read.
	/// </summary>
	public class LANVAFENOracleTreeTableRow : ITableProviderRow, IEditableObject
	{
		#region ITableProviderRow Members

		public object this[int i]
		{
			get
			{
				// Column i is the i-th collected path, relative to the base element.
				string path = _pathCollection[i];

				// A path starting with ">" is a finetune column; its value is looked up under the
				// base element's absolute path, "/", and the path without the prefix, the same key
				// AddToFinetunes builds. StringDictionary returns null for a missing key, so a row
				// without that value yields null.
				if(path.StartsWith(LANVAFENOracleTreeTable.finetunePrefix))
					return _finetunes[LANVAFENUtil.genLANVAFENElementPath(_baseElement) + "/" + path.Substring(1)];

				LANVAFENElement elem;
				// An empty path addresses the base element itself.
				if(path == string.Empty)
					elem = _baseElement;
				else
				{
					elem = _baseElement.getNode(path);
					// A path collected from another row may not exist under this element; such
					// cells read as empty text.
					if(elem == null)
						return "";
				}

				return LANVAFENUtil.GetText(elem.innerText, false);
			}
			// Values are ignored; the table is read-only.
			set
			{
			}
		}

		/// <summary>
		/// An HTML table has no related tables.
		/// </summary>
		public System.Data.DataRow GetParentRow(string TableName)
		{
			return null;
		}

		#endregion

		/// <summary>
		/// Shared by reference with the owning table; a schema rebuild creates new collections
		/// there, so rows made earlier keep the old ones.
		/// </summary>
		StringCollection _pathCollection = null;
		LANVAFENElement _baseElement = null;
		StringDictionary _finetunes = null;
		int _rowN;

		public LANVAFENOracleTreeTableRow(int rowN, LANVAFENElement baseElement, StringDictionary finetunes, StringCollection pathCollection)
		{
			_pathCollection = pathCollection;
			_baseElement = baseElement;
			_finetunes = finetunes;
			_rowN = rowN;
		}

		#region IEditableObject Members

		public void AcceptChanges()
		{
		}

		public void Delete()
		{
		}

		public void EndEdit()
		{
		}

		public void CancelEdit()
		{
		}

		public void BeginEdit()
		{
		}

		#endregion
	}

	/// <summary>
	/// Encapsulates source LANVAFENOracle object.
	/// LANVAFENOracleTable object allows you to work with ITableProvider interface methods.
	/// </summary>
	public class LANVAFENOracleTable : ITableProvider, ITypedList, IComparer, IBindingList, IList, ICollection, IEnumerable, IDisposable
	{
		/// <summary>
		/// The region whose layers (Cascades) supply the rows.
		/// </summary>
		private LANVAFENOracleElement _source = null;
		protected internal const string readonlyMessage = "Source list is readonly";
		private const string notImplementedMessage = "Not implemented";
		/// <summary>
		/// Columns for the current layer; replaced by GenerateSchema whenever the layer changes.
		/// </summary>
		private TableProviderShema schema = null;
		/// <summary>
		/// Layer whose elements are the rows; protected internal so the tree table can set it
		/// directly while deferring its own schema build.
		/// </summary>
		protected internal int currentCascadeIndex = 0;

		#region IBindingList Members

		public virtual event EventHandler CascadeIndexChanged;

		public event ITableProvider.SortChangedEventHandler SortChanged;

		public string Sort
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		/// <summary>
		/// Empty when the source has no layers, or when neither the layer nor any ancestor level
		/// has text.
		/// </summary>
		public virtual TableProviderShema GetSchema()
		{
			return schema;
		}

		public bool IsInPrimaryTable(int index)
		{
			return true;
		}

		/// <summary>
		/// Both SetValue overloads always throw; the table cannot be changed through
		/// ITableProvider.
		/// </summary>
		public void SetValue(int index, ITableProviderItem value)
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		public void SetValue(int index, object[] values)
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		#endregion

		#region IList Members
		/// <summary>
		/// Mirrors AllowEdit, which is false; the setter ignores values.
		/// </summary>
		public bool AllowEdit2
		{
			get
			{
				return AllowEdit;
			}
			set
			{
			}
		}

		public bool IsReadOnly
		{
			get
			{
				return true;
			}
		}

		/// <summary>
		/// Builds a new row object on each read from the current layer and schema; a negative index
		/// gives null, and an index past the layer's end is left to the layer's own indexer.
		/// </summary>
		public virtual object this[int index]
		{
			get
			{
				if(index < 0)
					return null;
				return new DBTableProviderItem(this, GenerateRow(currentCascadeIndex, index), index);
			}
			set
			{
				throw new InvalidOperationException(readonlyMessage);
			}
		}

		public void RemoveAt(int index)
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		public void Insert(int index, object value)
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		public void Remove(object value)
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		public bool Contains(object value)
		{
			throw new InvalidOperationException(notImplementedMessage);
		}

		public void Clear()
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		public int IndexOf(object value)
		{
			throw new InvalidOperationException(notImplementedMessage);
		}

		public int Add(object value)
		{
			throw new InvalidOperationException(readonlyMessage);
		}

		public bool IsFixedSize
		{
			get
			{
				return true;
			}
		}
		#endregion

		#region ICollection Members
		public bool IsSynchronized
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Uses the FieldIndex of the last schema column, which is the layer's own column when any
		/// layer element has text, otherwise the deepest parent column that qualified. Zero when
		/// the schema is empty.
		/// </summary>
		public virtual int Count
		{
			get
			{
				if(schema.Length > 0)
					return _source.Cascades[schema.ToArray()[schema.Length - 1].FieldIndex].Count;
				else
					return 0;
			}
		}

		public void CopyTo(Array array, int index)
		{
			throw new InvalidOperationException(notImplementedMessage);
		}

		/// <summary>
		/// Returns null and IsSynchronized is false; no locking object is offered.
		/// </summary>
		public object SyncRoot
		{
			get
			{
				return null;
			}
		}
		#endregion
		#region IEnumerable Members

		public IEnumerator GetEnumerator()
		{
			return new TableProviderEnumerator(this);
		}
		#endregion

		#region ITypedList Members

		/// <summary>
		/// One property descriptor per schema column, in schema order.
		/// </summary>
		public virtual PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
		{
			return new PropertyDescriptorCollection(schema.ToArray());
		}

		public virtual string GetListName(PropertyDescriptor[] listAccessors)
		{
			return "LANVAFENOracleTable";
		}
		#endregion

		#region IComparer Members

		public int Compare(object x, object y)
		{
			throw new InvalidOperationException(notImplementedMessage);
		}

		#endregion


		#region IBindingList
		public void AddIndex(PropertyDescriptor property)
		{
			// Do nothing
		}

		public bool AllowNew
		{
			get
			{
				return false;
			}
		}

		/// <summary>
		/// Does not sort (SupportsSorting is false); it only raises SortChanged when there is a
		/// subscriber.
		/// </summary>
		public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
		{
			if(SortChanged != null)
				SortChanged();
		}

		public PropertyDescriptor SortProperty
		{
			get
			{
				return null;
			}
		}

		/// <summary>
		/// Always 0, since searching is not supported.
		/// </summary>
		public int Find(PropertyDescriptor property, object key)
		{
			return 0;
		}

		public bool SupportsSorting
		{
			get
			{
				return false;
			}
		}

		public bool IsSorted
		{
			get
			{
				return false;
			}
		}

		public bool AllowRemove
		{
			get
			{
				return false;
			}
		}

		public bool SupportsSearching
		{
			get
			{
				return false;
			}
		}

		public ListSortDirection SortDirection
		{
			get
			{
				return ListSortDirection.Ascending;
			}
		}


		public virtual event ListChangedEventHandler ListChanged;

		public bool SupportsChangeNotification
		{
			get
			{
				return false;
			}
		}

		public void RemoveSort()
		{
			// Do nothing
		}

		public object AddNew()
		{
			return null;
		}

		public bool AllowEdit
		{
			get
			{
				return false;
			}
		}

		public void RemoveIndex(PropertyDescriptor property)
		{
			// DO nothing
		}


		#endregion

		/// <summary>
		/// Appends a column bound to the given layer index with no relation name; GenerateSchema
		/// replaces the whole schema, so columns added here are gone after the next layer change.
		/// </summary>
		public void AddSchemaItem(int fieldIndex, string Caption, Type ItemType)
		{
			schema.Add(string.Empty, fieldIndex, Caption, ItemType);
		}

		public void AddSchemaItem(string relationName, int fieldIndex, string Caption, Type ItemType)
		{
			throw new NotImplementedException("Not implemented yet");
		}

		/// <summary>
		/// Starts at the layer the source considers most probable, or at layer 0 when that call
		/// returns a negative index.
		/// </summary>
		public LANVAFENOracleTable(LANVAFENOracleElement source)
		{
			this._source = source;
			int i = _source.FindMostPossibleLayerIndex();
			if(i < 0)
			{
				GenerateSchema(0);
				return;
			}
			GenerateSchema(i);
		}

		public LANVAFENOracleTable(LANVAFENOracleElement source, int cascadeIndex)
		{
			this._source = source;
			GenerateSchema(cascadeIndex);
		}

		public LANVAFENOracleElement DataSource
		{
			get
			{
				return _source;
			}
		}

		public int CurrentLayerIndex
		{
			get
			{
				return this.currentCascadeIndex;
			}
		}

		/// <summary>
		/// Rebuilds only if index differs from the current layer; no range check is made here.
		/// </summary>
		public virtual void SetCurrentLayerIndex(int index)
		{
			GenerateSchema(index);
		}

		/// <summary>
		/// Moves one layer up if there is one, as GoDown moves one layer down while above 0; at
		/// either end the schema is left unchanged.
		/// </summary>
		public virtual void GoUp()
		{
			if(currentCascadeIndex < DataSource.Cascades.Count - 1)
				GenerateSchema(currentCascadeIndex + 1);
		}

		public virtual void GoDown()
		{
			if(currentCascadeIndex > 0)
				GenerateSchema(currentCascadeIndex - 1);
		}


		/// <summary>
		/// Builds columns for one layer. Each parentCount below cascadeIndex stands for an ancestor
		/// level: every layer element is climbed cascadeIndex - parentCount parents, and a column
		/// with FieldIndex parentCount is added as soon as one such ancestor has text in
		/// CatScan(1). Example for layer 2: parentCount 0 climbs two parents, parentCount 1 climbs
		/// one, then the layer's own column gets FieldIndex 2. Columns are named Column0, Column1
		/// and so on by position.
		/// </summary>
		protected internal virtual void GenerateSchema(int cascadeIndex)
		{
			// Skips the work when the requested layer is already built.
			if((schema == null) || (this.currentCascadeIndex != cascadeIndex))
			{
				this.currentCascadeIndex = cascadeIndex;
				schema = new TableProviderShema();
				// With no layers the schema stays empty and no events are raised.
				if(_source.Cascades.Count > 0)
				{
					// Create parent columns
					for(int parentCount = 0; parentCount < cascadeIndex; parentCount++)
					{
						int prevCount = cascadeIndex - parentCount;
						// check indivs
						for(int i = 0; i < _source.Cascades[cascadeIndex].Count; i++)
						{
							LANVAFENElement elem = _source.Cascades[cascadeIndex][i];
							for(int j = 0; j < prevCount; j++)
							{
								// A root reached early is used as the ancestor for the remaining
								// steps.
								if(elem.Parent == null)
									break;
								elem = elem.Parent;
							}
							if(LANVAFENUtil.HasText(elem.CatScan(1), false))
							{
								int fieldCount = schema.Length;
								schema.Add(string.Empty, parentCount, "Column" + fieldCount.ToString(), typeof(string));
								break;
							}
						}
					}
					// The layer's own column is added last, and only if some element in the layer
					// has text. Count and LANVAFENOracleTableRow rely on that last position.
					for(int i = 0; i < _source.Cascades[cascadeIndex].Count; i++)
					{
						if(LANVAFENUtil.HasText(_source.Cascades[cascadeIndex][i].innerText, false))
						{
							int fieldCount = schema.Length;
							schema.Add(string.Empty, cascadeIndex, "Column" + fieldCount.ToString(), typeof(string));
							break;
						}
					}
					// The private handlers are attached before raising so each event has at least
					// one subscriber.
					ListChanged += new ListChangedEventHandler(LANVAFENOracleTable_ListChanged);
					ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, 0));
					CascadeIndexChanged += new EventHandler(LANVAFENOracleTable_CascadeIndexChanged);
					CascadeIndexChanged(this, new EventArgs());
				}
			}
		}

		/// <summary>
		/// Every row receives the current schema's descriptors; LANVAFENOracleTableRow reads the
		/// last one, so the schema must not be empty here.
		/// </summary>
		private LANVAFENOracleTableRow GenerateRow(int cascadeIndex, int offsetIndex)
		{
			LANVAFENElement elem = _source.Cascades[cascadeIndex][offsetIndex];
			TableProviderPropertyDescriptor[] tpds = schema.ToArray();
			return new LANVAFENOracleTableRow(elem, tpds);
		}

		private void LANVAFENOracleTable_ListChanged(object sender, ListChangedEventArgs e)
		{
		}

		private void LANVAFENOracleTable_CascadeIndexChanged(object sender, EventArgs e)
		{
		}


		#region ITableProvider Members


		public object Compute(string expression, string filter)
		{
			throw new NotImplementedException("The method or operation is not implemented.");
		}

		public ITableProvider Select(string filter)
		{
			throw new NotImplementedException("The method or operation is not implemented.");
		}

		public event ITableProvider.ColumnChangingEventHandler ColumnChanging;

		#endregion

		#region IDisposable Members

		public void Dispose()
		{
			throw new NotImplementedException("The method or operation is not implemented.");
		}

		#endregion
	}

	/// <summary>
	/// Table whose columns are leaf paths below each element of the current layer, plus, when
	/// collectables are set, "&gt;"-prefixed columns for text and attribute values of the
	/// collectable tags found in those leaves. GetSchema, Count, GetItemProperties and the indexer
	/// are overridden to use this class's own path list and schema.
	/// </summary>
	public class LANVAFENOracleTreeTable : LANVAFENOracleTable
	{
		/// <summary>
		/// Marks finetune columns in pathCollection; the row indexer strips it to build the
		/// dictionary key.
		/// </summary>
		internal const string finetunePrefix = ">";
		/// <summary>
		/// Ordered, de-duplicated union of leaf paths over all rows of the layer; column i of every
		/// row reads path i.
		/// </summary>
		StringCollection pathCollection = null;
		TableProviderShema _schema;
		Collectables _collectables;
		/// <summary>
		/// Keyed by absolute finetune path; created only when collectables are non-empty, since
		/// only then are finetune paths collected.
		/// </summary>
		StringDictionary _finetunes;
		public override event EventHandler CascadeIndexChanged;

		#region ITableProvider Members

		public override TableProviderShema GetSchema()
		{
			return this._schema;
		}

		#endregion

		#region ITypedList Members

		/// <summary>
		/// Builds the collection afresh from pathCollection on each call; names are "Column:" plus
		/// the path, and both index arguments are the path's position.
		/// </summary>
		public override PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
		{
			int length = pathCollection.Count;
			TableProviderPropertyDescriptor[] tpds = new TableProviderPropertyDescriptor[length];

			for(int i = 0; i < length; i++)
				tpds[i] = new TableProviderPropertyDescriptor(string.Empty, i, i, "Column:" + pathCollection[i], typeof(string), false);

			return new PropertyDescriptorCollection(tpds);
		}

		public override string GetListName(PropertyDescriptor[] listAccessors)
		{
			return "LANVAFENOracleTreeTable";
		}

		#endregion

		#region IList Members

		public override object this[int index]
		{
			get
			{
				if(index < 0)
					return null;
				// Same as the base indexer, but the row comes from this class's GenerateRow and
				// does not depend on a schema.
				return new DBTableProviderItem(this, GenerateRow(index), index);
			}
			set
			{
				throw new InvalidOperationException(readonlyMessage);
			}
		}

		#endregion

		#region IBindingList

		public override event ListChangedEventHandler ListChanged;

		#endregion

		#region ICollection Members

		/// <summary>
		/// Count of the current layer's elements regardless of columns, unlike the base table.
		/// </summary>
		public override int Count
		{
			get
			{
				if(DataSource.Cascades.Count > 0)
					return DataSource.Cascades[CurrentLayerIndex].Count;
				else
					return 0;
			}
		}
		#endregion

		/// <summary>
		/// The base constructor calls GenerateSchema before _collectables is set. The override
		/// only records the layer that call gives, and the call here builds the real schema on it.
		/// </summary>
		public LANVAFENOracleTreeTable(LANVAFENOracleElement source)
			: base(source)
		{
			_collectables = new Collectables();
			GenerateSchema(CurrentLayerIndex);
		}

		public LANVAFENOracleTreeTable(LANVAFENOracleElement source, Collectables collectables)
			: base(source)
		{
			_collectables = collectables;
			GenerateSchema(CurrentLayerIndex);
		}

		public LANVAFENOracleTreeTable(LANVAFENOracleElement source, int cascadeIndex)
			: base(source, cascadeIndex)
		{
			_collectables = new Collectables();
			GenerateSchema(cascadeIndex);
		}

		public LANVAFENOracleTreeTable(LANVAFENOracleElement source, int cascadeIndex, Collectables collectables)
			: base(source, cascadeIndex)
		{
			_collectables = collectables;
			GenerateSchema(cascadeIndex);
		}

		public override void GoUp()
		{
			if(CurrentLayerIndex < DataSource.Cascades.Count - 1)
				GenerateSchema(CurrentLayerIndex + 1);
		}

		public override void GoDown()
		{
			if(CurrentLayerIndex > 0)
				GenerateSchema(CurrentLayerIndex - 1);
		}

		public override void SetCurrentLayerIndex(int index)
		{
			GenerateSchema(index);
		}

		public Collectables CollectableTagsAndAttributes
		{
			set
			{
				_collectables = value;
			}
			get
			{
				return _collectables;
			}
		}

		/// <summary>
		/// Rebuilds pathCollection, _schema and, with collectables, _finetunes for one layer. Every
		/// element of the layer is walked to its leaves, and the union of their paths becomes the
		/// columns in first-seen order, each with FieldIndex equal to its position.
		/// </summary>
		protected internal override void GenerateSchema(int cascadeIndex)
		{
			// This is null while the base constructor runs, and the guard defers building until
			// the derived constructor assigns collectables; until then only the layer is kept.
			if(_collectables != null)
			{
				if(pathCollection == null || this.CurrentLayerIndex != cascadeIndex)
				{
					this.currentCascadeIndex = cascadeIndex;
					// Without collectables no ">" paths are produced, so no dictionary is needed.
					if(_collectables.Count > 0)
						_finetunes = new StringDictionary();
					pathCollection = new StringCollection();
					_schema = new TableProviderShema();
					if(DataSource.Cascades.Count > 0)
					{

						for(int i = 0; i < DataSource.Cascades[CurrentLayerIndex].Count; i++)
						{
							LANVAFENElement elem = DataSource.Cascades[CurrentLayerIndex][i];
							// collect for this element neseccarry subelements
							CollectAllPossiblePaths(LANVAFENUtil.genLANVAFENElementPath(elem), elem, elem, pathCollection);
						}
						for(int i = 0; i < pathCollection.Count; i++)
							_schema.Add(string.Empty, i, pathCollection[i], typeof(string));
					}
					// As in the base, the private handlers are attached before raising so each
					// event has a subscriber.
					ListChanged += new ListChangedEventHandler(LANVAFENOracleTreeTable_ListChanged);
					ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, 0));
					CascadeIndexChanged += new EventHandler(LANVAFENOracleTreeTable_CascadeIndexChanged);
					CascadeIndexChanged(this, new EventArgs());
				}
			}
			else
				this.currentCascadeIndex = cascadeIndex;
		}

		/// <summary>
		/// Recurses to the leaves. Without collectables, each leaf with text adds its path relative
		/// to the layer element once. With collectables, a new element is built from the leaf's
		/// inner HTML and the collectables' Pattern, and finetunes are gathered from it; startPath
		/// is the layer element's absolute path.
		/// </summary>
		private void CollectAllPossiblePaths(string startPath, LANVAFENElement start, LANVAFENElement elem, StringCollection collection)
		{
			if(elem.childNodes.Count > 0)
			{
				foreach(LANVAFENElement subElem in elem.childNodes)
				{
					CollectAllPossiblePaths(startPath, start, subElem, collection);
				}
			}
			else
			{
				if(_collectables.Count == 0)
				{
					if(LANVAFENUtil.HasText(elem.innerText, false))
					{
						string absPath = LANVAFENUtil.genLANVAFENElementPath(elem, start);
						if(!collection.Contains(absPath))
							collection.Add(absPath);
					}
				}
				else
				{
					string relPath = LANVAFENUtil.genLANVAFENElementPath(elem, start);
					collectFinetunes(startPath, relPath, new LANVAFENElement(elem.innerHtml, this._collectables.Pattern));
				}
			}
		}

		/// <summary>
		/// Builds the relative finetune path (leaf path, "/", finetune path, or just the leaf path
		/// when that is empty), stores the text under parentAbsolutePath, "/" and that path, and
		/// adds the "&gt;"-prefixed relative path as a column once. Example: "A", "B/C" and
		/// "IMG:src" give key "A/B/C/IMG:src" and column "&gt;B/C/IMG:src". StringDictionary.Add
		/// throws on a key already present.
		/// </summary>
		private void AddToFinetunes(string text, string parentAbsolutePath, string parentRelativePath, string finetunePath)
		{
			string absFinetunePath;
			string relFinetunePath;

			if(finetunePath == string.Empty)
			{
				relFinetunePath = parentRelativePath;
				absFinetunePath = parentAbsolutePath + "/" + parentRelativePath;
			}
			else
			{
				relFinetunePath = parentRelativePath + "/" + finetunePath;
				absFinetunePath = parentAbsolutePath + "/" + relFinetunePath;
			}
			_finetunes.Add(absFinetunePath, text);
			if(!pathCollection.Contains(finetunePrefix + relFinetunePath))
				pathCollection.Add(finetunePrefix + relFinetunePath);
		}

		/// <summary>
		/// Records the text of each leaf that has text. For leaves of tags listed in the
		/// collectables, with text or without, it also records every non-empty attribute, using
		/// the path plus ":" plus the attribute name.
		/// </summary>
		public void collectFinetunes(string parentAbsolutePath, string parentRelativePath, LANVAFENElement elem)
		{
			if(elem.childNodes.Count == 0)
			{
				if(LANVAFENUtil.HasText(elem.innerText, false))
				{
					AddToFinetunes(LANVAFENUtil.GetText(elem.innerText, false), parentAbsolutePath, parentRelativePath, LANVAFENUtil.genLANVAFENElementPath(elem));
				}
				// Check attributes, also of a tag without text such as an image
				Collectable c = _collectables.Get(elem.TagName);
				// Tags not listed in the collectables contribute only their text.
				if(c != null)
				{
					foreach(string attribute in c.Attributes)
					{
						object elemValue = elem.IEElement.getAttribute(attribute, 3);
						if(elemValue != null && (string)elemValue != string.Empty)
							AddToFinetunes((string)elemValue, parentAbsolutePath, parentRelativePath, LANVAFENUtil.genLANVAFENElementPath(elem) + ":" + attribute);
					}
				}
			}
			else
			{
				foreach(LANVAFENElement subElem in elem.childNodes)
				{
					collectFinetunes(parentAbsolutePath,  parentRelativePath, subElem);
				}
			}
		}

		/// <summary>
		/// Rows share the table's current _finetunes and pathCollection rather than copies.
		/// </summary>
		private LANVAFENOracleTreeTableRow GenerateRow(int offsetIndex)
		{
			LANVAFENElement elem = DataSource.Cascades[CurrentLayerIndex][offsetIndex];
			return new LANVAFENOracleTreeTableRow(offsetIndex, elem , _finetunes, pathCollection);
		}

		private void LANVAFENOracleTreeTable_ListChanged(object sender, ListChangedEventArgs e)
		{
		}

		private void LANVAFENOracleTreeTable_CascadeIndexChanged(object sender, EventArgs e)
		{
		}
	}

	/// <summary>
	/// A tag name and the attributes whose values become finetune columns; a null attribute list is
	/// stored as an empty array, so loops over Attributes need no null check.
	/// </summary>
	public class Collectable
	{
		string _tagname;
		string[] _attributes;

		public string TagName
		{
			get
			{
				return _tagname;
			}
		}

		public string[] Attributes
		{
			get
			{
				return _attributes;
			}
		}

		public Collectable(string tagName, string[] attributes)
		{
			_tagname = tagName;
			if(attributes == null)
				_attributes = new string[0];
			else
				_attributes = attributes;
		}
	}

	/// <summary>
	/// Collectable tags, plus Pattern: their tag names joined with "/" in insertion order, passed
	/// to the element constructor when leaves are rebuilt. Example: adding IMG then A gives
	/// "IMG/A". Only the two Add overloads update Pattern.
	/// </summary>
	public class Collectables : CollectionBase
	{
		string _pattern = "";
		public string Pattern
		{
			get
			{
				return _pattern;
			}
		}

		/// <summary>
		/// Linear search by exact tag name; with duplicate tag names the first added wins, and an
		/// unknown tag gives null.
		/// </summary>
		public Collectable Get(string tagname)
		{
			foreach(Collectable elem in List)
			{
				if(elem.TagName == tagname)
					return elem;
			}
			return null;
		}

		public int Add(Collectable value)
		{
			if(_pattern.Length == 0)
				_pattern = value.TagName;
			else
				_pattern = _pattern + "/" + value.TagName;

			return List.Add(value);
		}

		/// <summary>
		/// Same as repeated single Add, including the Pattern update, but returns no indexes.
		/// </summary>
		public void Add(Collectable[] values)
		{
			foreach(Collectable value in values)
			{
				if(_pattern.Length == 0)
					_pattern = value.TagName;
				else
					_pattern = _pattern + "/" + value.TagName;

				List.Add(value);
			}
		}
	}

	#region LANVAFENElementBase
	/// <summary>
	/// Typed list over CollectionBase's untyped storage; the indexer casts each stored item to
	/// LANVAFENElement.
	/// </summary>
	public class LANVAFENElementBase : CollectionBase
	{
		public LANVAFENElement this[int index]
		{
			get
			{
				return ((LANVAFENElement) List[index]);
			}
			set
			{
				List[index] = value;
			}
		}

		public int Add(LANVAFENElement value)
		{
			return List.Add(value);
		}

		public int IndexOf(LANVAFENElement value)
		{
			return List.IndexOf(value);
		}

		public void Insert(int index, LANVAFENElement value)
		{
            List.Insert(index, value);
		}
	}
	#endregion

	/// <summary>
	/// One record of LANVAFENOracleTable: a layer element plus the schema descriptors, reading
	/// ancestor columns by climbing parents.
	/// </summary>
	public class LANVAFENOracleTableRow : ITableProviderRow, IEditableObject
	{
		#region ITableProviderRow Members

		/// <summary>
		/// Returns specific table cell based on column index spicified
		/// </summary>
		public object this[int i]
		{
			get
			{
				// lastLayerIndex comes from the last schema column, so that column reads the
				// element's own text directly.
				if(i == lastLayerIndex)
					return LANVAFENUtil.GetText(_baseElement.innerText, false);

				// Otherwise i is taken as a layer index: climb lastLayerIndex - i parents and read
				// CatScan with that depth. Example: with lastLayerIndex 3, column 1 climbs two
				// parents and reads CatScan(2). Reaching a root early returns that root's text
				// instead.
				int nestedness = lastLayerIndex - i;
				LANVAFENElement elem = _baseElement;
				for(int j = 0; j < nestedness; j++)
				{
					if(elem.Parent != null)
						elem = elem.Parent;
					else
						return LANVAFENUtil.GetText(elem.innerText, false);
				}

				return LANVAFENUtil.GetText(elem.CatScan(nestedness), false);
			}
			set
			{
				// currenly nothing to do
			}
		}

		/// <summary>
		/// An HTML table has no related tables.
		/// </summary>
		public System.Data.DataRow GetParentRow(string TableName)
		{
			return null;
		}

		#endregion
		/// <summary>
		/// Returns the element behind column i, found by the same parent climb as the indexer,
		/// rather than its text.
		/// </summary>
		public LANVAFENElement Cell(int i)
		{
			if(i == lastLayerIndex)
				return _baseElement;
			int nestedness = lastLayerIndex - i;
			LANVAFENElement node = _baseElement;
			for(int j = 0; j < nestedness; j++)
				node = node.Parent;
			return node;
		}
		TableProviderPropertyDescriptor[] _templates = null;
		LANVAFENElement _baseElement = null;
		int lastLayerIndex;

		public LANVAFENOracleTableRow(LANVAFENElement baseElement, TableProviderPropertyDescriptor[] templates)
		{
			_templates = templates;
			_baseElement = baseElement;
			// Requires at least one template; the last one's FieldIndex marks the layer's own
			// column.
			lastLayerIndex = _templates[_templates.Length - 1].FieldIndex;
		}

		#region IEditableObject Members

		public void AcceptChanges()
		{
			// nothing to do
		}

		public void Delete()
		{
			// nothing to do
		}

		public void EndEdit()
		{
			// nothing to do
		}

		public void CancelEdit()
		{
			// nothing to do
		}

		public void BeginEdit()
		{
			// nothing to do
		}
		#endregion
	}
}

namespace LANVAFENOracle.Controls
{
	using System;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;

	/// <summary>
	/// TreeView mirroring an element tree: setting DataSource rebuilds it under a "BODY" root, and
	/// each created node gets its element in Tag through OnNodeCreated.
	/// </summary>
	public class LANVAFENElementTreeView : TreeView
	{
		private LANVAFENElement datasource;
		/// <summary>
		/// Number of nodes in the tree
		/// </summary>
		private int count;

		public LANVAFENElement DataSource
		{
			set
			{
				datasource = value;
				RebuildTree();
			}
			get
			{
				return datasource;
			}
		}

		/// <summary>
		/// Counts created nodes, not the root; RebuildTree resets it, and the setter can overwrite
		/// it.
		/// </summary>
		public int Count
		{
			set
			{
				count = value;
			}
			get
			{
				return count;
			}
		}

		public LANVAFENElementTreeView()
		{
			// Subscribed here so OnNodeCreated has a subscriber when SetSubNodes raises it, and so
			// Tag is set before any later subscriber runs.
			OnNodeCreated += new NodeCreatedEventHandler(LANVAFENElementTreeView_OnNodeCreated);
		}

		public void RebuildTree()
		{
			// A null data source leaves the current nodes in place.
			if(datasource != null)
			{
				Nodes.Clear();
				count = 0;
				// The root is labelled BODY whatever datasource's tag is; it gets no Tag and is
				// not counted.
				TreeNode rootNode = new TreeNode("BODY");
				SetSubNodes(rootNode, datasource);
				Nodes.Add(rootNode);
			}
		}

		/// <summary>
		/// Adds two levels per call, elem's children and their children, then recurses on each of
		/// the latter, so every descendant appears once. Each node is counted and announced right
		/// after it is added to its parent.
		/// </summary>
		private void SetSubNodes(TreeNode treeNode, LANVAFENElement elem)
		{
			foreach(LANVAFENElement subElement in elem.childNodes)
			{
				TreeNode subNode = new TreeNode(subElement.TagName);
				treeNode.Nodes.Add(subNode);
				count++;
				OnNodeCreated(this, new NodeCreatedEventArgs(subNode, subElement));
				foreach(LANVAFENElement childElem in subElement.childNodes)
				{
					TreeNode childNode = new TreeNode(childElem.TagName);
					subNode.Nodes.Add(childNode);
					count++;
					OnNodeCreated(this,new NodeCreatedEventArgs(childNode, childElem));
					SetSubNodes(childNode, childElem);
				}
			}
		}

		public event NodeCreatedEventHandler OnNodeCreated;

		private void LANVAFENElementTreeView_OnNodeCreated(object sender, NodeCreatedEventArgs e)
		{
			// Links the node back to its element so callers can find the element behind a selected
			// node.
			e.Node.Tag = e.Element;
		}

		public delegate void NodeCreatedEventHandler(object sender, NodeCreatedEventArgs e);
	}
}
 
namespace LANVAFENOracle
{
	#region LANVAFENElementBaseCollection
	/// <summary>
	/// Typed list of LANVAFENElementBase lists; the indexer casts each stored item.
	/// </summary>
	public class LANVAFENElementBaseCollection : CollectionBase
	{
		public LANVAFENElementBase this[int index]
		{
			get
			{
				return ((LANVAFENElementBase) List[index]);
			}
			set
			{
				List[index] = value;
			}
		}

		public int Add(LANVAFENElementBase value)
		{
			return List.Add(value);
		}
	}
	#endregion
}

namespace LANVAFENOracle.Controls
{
    /// <summary>
    /// Event arguments for OnNodeCreated event of LANVAFENElementTreeView
    /// </summary>
    public class NodeCreatedEventArgs : EventArgs
    {
        /// <summary>
        /// SetSubNodes keeps using its own node and element after raising the event, so a handler
        /// that replaces Node or Element changes only what later handlers see.
        /// </summary>
        private TreeNode node;
        private LANVAFENElement elem;

        /// <summary>
        /// Node that was added to treeview
        /// </summary>
        public TreeNode Node
        {
            set
            {
                node = value;
            }
 			get
			{
				return node;
			}
        }

        /// <summary>
        /// Corresponding LANVAFENElement
        /// </summary>
        public LANVAFENElement Element
        {
            set
            {
                elem = value;
            }
 			get
			{
				return elem;
			}
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="treeNode"></param>
        /// <param name="lanvafenElement"></param>
        public NodeCreatedEventArgs(TreeNode treeNode, LANVAFENElement lanvafenElement)
        {
            node = treeNode;
            elem = lanvafenElement;
        }

    }
}
