/*
 * Groups a tracked element tree into depth layers ("cascades"): layer 0 holds the top tracked
 * children, layer 1 their tracked children, and so on, with elements tagged "literal" left out
 * together with their subtrees. Both constructors build the layers at once. Each layer's
 * information score is computed by LANVAFENUtil on first request, and FindMostPossibleLayerIndex
 * picks the layer with the highest score. SignatureSpreadCollection counts how often each
 * structural signature occurs, and the layer scoring uses it to reward layers made of repeated
 * structure.
 */
using System;
using System.Collections.Specialized;
using mshtml;

namespace LANVAFENOracle
{
	public class LANVAFENOracleElement : LANVAFENElement
	{
		#region Nested Types

		public class SignatureSpreadCollection : NameObjectCollectionBase
		{

			private string _mostUsedSignature = string.Empty;
			private int _maxUsage;
			
			/// <summary>
			/// The first occurrence stores 1 without touching the maximum, so MaxUsage stays 0 and
			/// MostUsedSignature stays empty until some signature is seen twice. For example,
			/// Set("A"), Set("B"), Set("A") gives MaxUsage 2 for "A".
			/// </summary>
			public void Set(string signature)
			{
				object o = BaseGet(signature);
				if (o == null)
				{
					BaseAdd(signature, 1);
				}
				else
				{
					int i = (int)o + 1;
					BaseSet(signature, i);
					if (i > _maxUsage)
					{
						_maxUsage = i;
						_mostUsedSignature = signature;
					}
				}
			}

			public string MostUsedSignature
			{
				get{return _mostUsedSignature;}
			}

			public int MaxUsage
			{
				get{return _maxUsage;}
			}
		}

		#endregion Nested Types
		#region Private Fields
		private LANVAFENElementBaseCollection _cascades;
		private int[] _cascade_probabilities;
		private Patterns.cultures _culture;
		#endregion Private Fields
		#region Public Properties
		public LANVAFENElementBaseCollection Cascades
		{
			get{return _cascades;}
		}

		public int[] CascadeProbabilities
		{
			get
			{
				// Scores are computed once, over all layers, and then reused. Layers are only
				// built in the constructors, so the cache cannot go stale.
				if (_cascade_probabilities == null)
				{
					int n = _cascades.Count;
					System.Collections.ArrayList probabilities = new System.Collections.ArrayList(n);
					foreach (LANVAFENElementBase cascade in _cascades)
						probabilities.Add(LANVAFENUtil.EstimateInformationIndex(cascade, _culture));
					_cascade_probabilities = (int[])probabilities.ToArray(typeof(int));
				}
				return _cascade_probabilities;
			}
		}

		public int FindMostPossibleLayerIndex()
		{
			// Scans from the deepest layer upward and replaces the choice only on a strictly
			// higher score, so a tie goes to the deeper layer. For [5, 5] the result is 1. With no
			// layers the loop never runs and -1 is returned.
			int n = _cascades.Count-1;
			int p = -1;
			for (int i = n; i > -1; i--)
			{
				if (p < CascadeProbabilities[i])
				{
					n = i;
					p = CascadeProbabilities[i];
				}
			}
			return n;
		}
		#endregion Public Properties
		#region Private Methods

		private void addCascades(LANVAFENElementBase elements, int level)
		{
			// A level is created on the first visit to that depth, even when all elements there
			// later turn out to be "literal".
			if (_cascades.Count <= level)
				_cascades.Add(new LANVAFENElementBase());
			foreach (LANVAFENElement elem in elements)
			{
				if (elem.TagName != "literal")
				{
					// add element to correct level cascade
					_cascades[level].Add(elem);
					// parse child nodes
					if (elem.childNodes.Count > 0)
						addCascades(elem.childNodes, level+1);
				}
			}
		}

		private void SetupCascades()
		{
			_cascades = new LANVAFENElementBaseCollection();
			addCascades(childNodes, 0);
			// Only the deepest level can end up empty. A level gets children only from non-literal
			// elements one level up, so an empty level has nothing below it, and removing it
			// leaves every remaining level non-empty.
			int n = _cascades.Count-1;
			if (_cascades[n].Count == 0)
			{
				_cascades.RemoveAt(n);
				--n;
			}
		}
		#endregion Private Methods
		#region Constructors

		/// <summary>
		/// The element is wrapped under its MSHTML parent, so layer 0 is just elem and layer 1
		/// holds elem's tracked children.
		/// </summary>
		public LANVAFENOracleElement(LANVAFENElement elem, Patterns.cultures culture) : base(elem)
		{
			_culture = culture;
			SetupCascades();
		}

		public LANVAFENOracleElement(string strHTML, string strTemplate, Patterns.cultures culture) : base(strHTML, strTemplate)
		{
			_culture = culture;
			SetupCascades();
		}
		#endregion Constructors
	}
}
