/*
 * Keeps an in-memory map from filter name to FilterData (categories, rule builders, Revit element
 * id and color), seeded from the document's view filters whose names start with "NOEMI_". Callers
 * edit that map, and updateParameterFilterElement writes it back by creating, updating or deleting
 * ParameterFilterElements. AddViewFilters, RmViewFilters and majViewFilters apply or remove those
 * filters on views and record the choice per view in extensible storage. A new filter only gets
 * its Revit Id from updateParameterFilterElement, so AddViewFilters skips it until then.
 */
using System;
using System.Collections.Generic;
using Autodesk.Revit.DB;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using System.Linq;

namespace VALRATIA.ViewFilters
{
    class ViewFilters
    {
        // Get a reference to the Revit document
        Document m_doc;

        // Id of the project parameter used by the filter rules
        int m_paramId;

        // Initialize a map-like structure to store the necessary data for creating a filter
        Dictionary<string, FilterData> m_dictFilters = new Dictionary<string, FilterData>();

        // Name of the project parameter used by the filter rules
        string m_paramName = "NOEMI";

        public ViewFilters(Document doc)
        {
            m_doc = doc;
            // Resolved once. A value of -1 means no binding has this name, and every rule built
            // later targets this id.
            m_paramId = getIdParam(m_paramName);

            // Seeds the map from the existing NOEMI_ filters, so later updates recognise them by
            // name.
            InitializeFilterData();
        }

        public bool paramExists() { return m_paramId >= 0; }

        /// <summary>
        /// Returns true as soon as any filter held in the map is applied to the view.
        /// </summary>
        public bool isNoemiFilter(View view)
        {
            foreach (string key in m_dictFilters.Keys) {
                ElementId filterId = m_dictFilters[key].Id;
                if (view.IsFilterApplied(filterId)) return true;
            }
            return false;
        }
        /// <summary>
        /// Adds a filter with one case-sensitive "equals" rule comparing the NOEMI parameter to
        /// ruleValue, limited to the four listed categories. Dictionary.Add throws if filterName is
        /// already in the map. Nothing is written to the document here.
        /// </summary>
        public void addNoemiFilter(string filterName, string ruleValue, Color color)
        {
            // Now let's create a new filter to fill in
            ICollection<BuiltInCategory> categories = new List<BuiltInCategory>
            {
                BuiltInCategory.OST_SpecialityEquipment,
                BuiltInCategory.OST_GenericModel,
                BuiltInCategory.OST_StructuralFraming,
                BuiltInCategory.OST_StructuralColumns
            };
            ICollection<FilterRuleBuilder> rules = new List<FilterRuleBuilder>();
            rules.Add(CreateNewFilterRule("equals", ruleValue, true));
            var fnew = new FilterData(m_doc, categories, rules);
            fnew.FColor = color;
            m_dictFilters.Add(filterName, fnew);
        }
        
        /// <summary>
        /// Scans every parameter binding of the document and returns the integer id of the
        /// definition with this name. When several match, the last one seen wins; when none match,
        /// -1 is returned.
        /// </summary>
        private int getIdParam(string paramName)
        {
            int idparam = -1;
            using (var iterator = m_doc.ParameterBindings.ForwardIterator())
            {
                while (iterator.MoveNext())
                {
                    // Binding keys are cast to InternalDefinition so the definition's Id can be
                    // read.
                    var binding = (InternalDefinition)iterator.Key;
                    if (binding.Name == paramName)
                    {
                        idparam = binding.Id.IntegerValue;
                    }
                }
            }
            return idparam;
        }
        /// <summary>
        /// Replaces all rules of an existing entry with a single "equals" rule and updates its
        /// color. The indexer throws KeyNotFoundException when filterName is not in the map.
        /// </summary>
        public void modifNoemiFilter(string filterName, string ruleValue, Color color)
        {
            var filter = m_dictFilters[filterName];
            filter.RuleData.Clear();
            filter.RuleData.Add(CreateNewFilterRule("equals", ruleValue, true));
            filter.FColor = color;                
        }
        /// <summary>
        /// Only drops the entry from the map. The next updateParameterFilterElement deletes the
        /// matching NOEMI_ element, because it is absent from the map.
        /// </summary>
        public void rmNoemiFilter(string filterName)
        {
            m_dictFilters.Remove(filterName);
        }
        private void InitializeFilterData()
        {
            var storageColor = new ExStorageColor(m_doc);

            var viewFilters = FiltersUtil.GetViewFilters(m_doc);
            foreach (var vFilter in viewFilters)
            {
                // Only filter starting with 'NOEMI_' are retrieved
                if (vFilter.Name.StartsWith("NOEMI_"))
                {
                    var filterCats = vFilter.GetCategories();
                    var filterElems = vFilter.GetElementFilterParameters();
                    var filterRules = GetRules(vFilter);

                    // Parameter ids and rules are paired by position below, so a filter whose
                    // counts differ cannot be mapped and is left out of the map.
                    if (filterElems.Count != filterRules.Count) continue;
                    var filterRuleBuilders = new List<FilterRuleBuilder>();

                    // Walks the parameter ids in step with the rules, so the n-th rule is built
                    // against the n-th parameter id.
                    var enumeratorFilterRules = filterElems.GetEnumerator();
                    enumeratorFilterRules.Reset();
                    foreach (var vfr in filterRules)
                    {
                        enumeratorFilterRules.MoveNext();
                        var currentFR = FiltersUtil.CreateFilterRuleBuilder(enumeratorFilterRules.Current.IntegerValue, vfr);
                        filterRuleBuilders.Add(currentFR);
                    }

                    var fData = new FilterData(m_doc, filterCats, filterRuleBuilders);
                    // Keeping the existing element's id marks the entry as already created. Its
                    // color is read back from the extensible storage attached to the filter.
                    fData.Id = vFilter.Id;
                    fData.FColor = storageColor.getDataInDocument(vFilter);

                    //filterRules from ParameterFilterElement for a filters list ...
                    m_dictFilters.Add(vFilter.Name, fData);
                }
            }
        }

        /// <summary>
        /// Collects the rules of each child ElementParameterFilter of the filter's logical filter
        /// into one flat list, in child order.
        /// </summary>
        private ICollection<FilterRule> GetRules(ParameterFilterElement pfe)
        {
            var elemLogicalFilter = pfe.GetElementFilter() as ElementLogicalFilter;
            var elemParamFilters = elemLogicalFilter.GetFilters();
            var filterRules = new List<FilterRule>();
            foreach (var f in elemParamFilters)
            {
                var epf = f as ElementParameterFilter;
                filterRules.AddRange(epf.GetRules());
            }
            return filterRules;
        }

        /// <summary>
        /// Writes the map back in one transaction. NOEMI_ filters found in the map get their
        /// categories and rules reset and their color stored. Those absent from the map are
        /// deleted. Map entries with no matching element are created and receive their new Id. Any
        /// exception rolls back every change and only shows a message.
        /// </summary>
        public void updateParameterFilterElement()
        {
            var storageColor = new ExStorageColor(m_doc);

            ICollection<string> filtersNamesAlreadyProcessed = new List<string>();
            ICollection<ElementId> filtersToRemoved = new List<ElementId>();

            // retrieve all filters under the Noemi scheme
            var collectorParameterFilter = new FilteredElementCollector(m_doc);
            var revitFilters = collectorParameterFilter.OfClass(typeof(ParameterFilterElement))
                .Where(e => e.Name.StartsWith("NOEMI_")).ToList();

            var trans = new Transaction(m_doc, "Update View Filter");
            trans.Start();
            try
            {
                foreach (ParameterFilterElement revitPFE in revitFilters)
                {
                    FilterData myFiltreValue;
                    // On checke si l'element de Revit est dans notre Hashset, sinon on l'elimine de Revit
                    if (!m_dictFilters.TryGetValue(revitPFE.Name, out myFiltreValue))
                    {
                        filtersToRemoved.Add(revitPFE.Id);
                    }
                    else
                    {
                        // Si il est bien present dans l'Hashset on checke ses categories
                        var newCategories = myFiltreValue.GetCategoryIds();
                        var oldCategories = revitPFE.GetCategories();
                        // Categories are set only when the lists differ, while rules are always
                        // replaced.
                        if (!ListCompareUtility<ElementId>.Equals(oldCategories, newCategories))
                        {
                            revitPFE.SetCategories(newCategories);
                        }

                        //then filter rules ...
                        IList<FilterRule> newFilterRules = new List<FilterRule>();
                        foreach (FilterRuleBuilder rb in myFiltreValue.RuleData)
                        {
                            newFilterRules.Add(rb.AsFilterRule());
                        }                        
                        revitPFE.SetElementFilter(GetFilter(newFilterRules));
                        
                        // store the newly checked indices into the processed
                        // collection, so we don't revisit them these again
                        filtersNamesAlreadyProcessed.Add(revitPFE.Name);

                        //stock color
                        storageColor.setDataInDocument(revitPFE, myFiltreValue.FColor);
                    }

                }
                // after iterating all the already created Elements we create the new ones we need
                if (filtersToRemoved.Count > 0) m_doc.Delete(filtersToRemoved);

                // Names not matched in the loop above are new entries and each gets a fresh
                // ParameterFilterElement.
                foreach (var filterVal in m_dictFilters)
                {
                    if (!filtersNamesAlreadyProcessed.Contains(filterVal.Key))
                    {
                        // then filterRules
                        IList<FilterRule> newFilterRules = new List<FilterRule>();
                        foreach (var rb in filterVal.Value.RuleData)
                        {
                            newFilterRules.Add(rb.AsFilterRule());
                        }
                        var pfe = ParameterFilterElement.Create(m_doc, filterVal.Key, filterVal.Value.GetCategoryIds(), GetFilter(newFilterRules));
                        // Storing the new Id lets AddViewFilters and isNoemiFilter find this
                        // filter afterwards.
                        filterVal.Value.Id = pfe.Id;
                        storageColor.setDataInDocument(pfe, filterVal.Value.FColor);

                    }
                }
                trans.Commit();
            }
            catch (Exception ex)
            {
                // The message asks the user to check the same four categories that addNoemiFilter
                // puts on every new filter.
                MyMessageBox(String.Format("Dans le paramètre de projet NOEMI, vérifier que les catégories Equipement spécialisé, Modèle générique, Ossature et Poteaux porteur sont bien tous cochés.\n\nRevit filters update failed and was aborted: " + ex.ToString()));
                trans.RollBack();
            }
        }

        /// <summary>
        /// Combines the rules with AND: each rule becomes its own ElementParameterFilter, and an
        /// element must pass all of them.
        /// </summary>
        private ElementFilter GetFilter(ICollection<FilterRule> filterRules)
        {
            IList<ElementFilter> paramFilters = new List<ElementFilter>();
            foreach (FilterRule rule in filterRules)
            {
                ElementParameterFilter paramFilter = new ElementParameterFilter(rule);
                paramFilters.Add(paramFilter);
            }
            return new LogicalAndFilter(paramFilters);
        }
                
        /// <summary>
        /// Every rule built here targets the NOEMI parameter id resolved at construction.
        /// </summary>
        private FilterRuleBuilder CreateNewFilterRule(string criteria, string ruleValue, bool caseSensitive)
        {
            return new FilterRuleBuilder(m_paramId, criteria, ruleValue, caseSensitive);
        }
        public static void MyMessageBox(String strMsg)
        {
            TaskDialog.Show("View Filters", strMsg, TaskDialogCommonButtons.Ok | TaskDialogCommonButtons.Cancel);
        }
        #region GetFilterParam
        /// <summary>
        /// Flattens the map into FilterParam records. Only the first rule's value is read as the
        /// code, matching the single-rule filters built by addNoemiFilter and modifNoemiFilter, so
        /// each entry needs at least one rule.
        /// </summary>
        public List<FilterParam> GetFilterParam()
        {
            List<FilterParam> lFilterParam = new List<FilterParam>(m_dictFilters.Count);

            foreach (string key in m_dictFilters.Keys)
            {
                FilterParam fp = new FilterParam();
                fp.nom = key;
                fp.code = m_dictFilters[key].RuleData[0].RuleValue;
                fp.color = m_dictFilters[key].FColor;

                lFilterParam.Add(fp);
            }
            return lFilterParam;
        }
        #endregion
        /// <summary>
        /// Makes the map match the list: known names are modified, unknown names are added, and
        /// names missing from the list are removed. If a name appears twice, the first occurrence
        /// adds it and the second modifies it, so the last code and color win. Changes stay in
        /// memory until updateParameterFilterElement runs.
        /// </summary>
        public void SetFilterParam(List<FilterParam> lFilterParam)
        {
            HashSet<string> enteteprocessed = new HashSet<string>();
            foreach (var filter in lFilterParam)
            {
                enteteprocessed.Add(filter.nom);
                if (m_dictFilters.ContainsKey(filter.nom))
                {
                    modifNoemiFilter(filter.nom, filter.code, filter.color);
                }
                else
                {
                    addNoemiFilter(filter.nom, filter.code, filter.color);
                }
            }
            // Ensuite on supprime les filtres absents de la liste ...
            var todelete = new HashSet<string>(m_dictFilters.Keys);
            todelete.ExceptWith(enteteprocessed);
            foreach (var f in todelete) { rmNoemiFilter(f); }
        }

        #region AddViewFilters
        /// <summary>
        /// Applies every created filter with a valid color to the view, using the color as a
        /// projection line override, all in one transaction. It then flags the view in
        /// ExStorageView so that majViewFilters reapplies the filters to it later.
        /// </summary>
        public void AddViewFilters(View view)
        {
            var storageColor = new ExStorageView(m_doc);

            using (Transaction t = new Transaction(m_doc, "Change override filters"))
            {
                t.Start();

                foreach (var key in m_dictFilters.Keys)
                {
                    ElementId filterId = m_dictFilters[key].Id;
                    Color color = m_dictFilters[key].FColor;
                    // verif id filtre et couleur
                    if (filterId == ElementId.InvalidElementId || !color.IsValid) continue;

                    // A filter already on the view is not added again, but its override is still
                    // reset to the current color.
                    if (!view.IsFilterApplied(filterId))
                    {
                        view.AddFilter(filterId);
                    }

                    // A fresh OverrideGraphicSettings replaces any other overrides the view had
                    // for this filter, leaving only the line color.
                    OverrideGraphicSettings ogs = new OverrideGraphicSettings();
                    ogs.SetProjectionLineColor(color);
                    view.SetFilterOverrides(filterId, ogs);

                }

                // mark this view as having filter
                storageColor.setDataInDocument(view, true);

                t.Commit();
            }
        }

        #endregion AddViewFilters

        /// <summary>
        /// Removes every map filter applied to the view and clears the view's flag, so
        /// majViewFilters skips it.
        /// </summary>
        public void RmViewFilters(View view)
        {
            // pas besoin d<effacer la couleur (override filter), si le filtre est retiré il y a pas de couleur sur les elements
            var storageColor = new ExStorageView(m_doc);

            using (Transaction t = new Transaction(m_doc, "Change override filters"))
            {
                t.Start();

                foreach (var key in m_dictFilters.Keys)
                {
                    ElementId filterId = m_dictFilters[key].Id;
                    if (view.IsFilterApplied(filterId))
                    {
                        view.RemoveFilter(filterId);
                    }
                }

                // mark this view as having no filter
                storageColor.setDataInDocument(view, false);

                t.Commit();
            }
        }
        /// <summary>
        /// Reapplies the filters, with their current colors, to each view whose ExStorageView flag
        /// is true. Each such view gets its own transaction from AddViewFilters.
        /// </summary>
        public void majViewFilters()
        {
            // objet's extensible storage de stockage des datas dans la vue
            var storageColor = new ExStorageView(m_doc);

            // On collecte les vues
            var collector = new FilteredElementCollector(m_doc);
            collector.OfClass(typeof(View));
            foreach (Element currentElem in collector)
            {
                // si Noemi color filters
                if (storageColor.getDataInDocument(currentElem))
                {
                    AddViewFilters((View)currentElem);
                }
            }
        }

    }
}
