/*
 * Pairs a set of required namespace definitions with an Action for one alternate-content choice.
 * Both are kept exactly as passed and can only be read afterwards.
 */
using System;
using System.Collections.Generic;
using Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions;

namespace Infragistics.Documents.OfficeOpenXml.Core
{
    internal class AlternateContentChoice
    {
        /// <summary>
        /// Wraps the single namespace in a one-element array and defers to the sequence
        /// constructor, so this path always yields a one-element RequiredNamespaces.
        /// </summary>
        public AlternateContentChoice(XmlNamespaceDefinitionBase requiredNamespace, Action choiceContent)
            : this(new XmlNamespaceDefinitionBase[] { requiredNamespace }, choiceContent)
        {
        }
        public AlternateContentChoice(IEnumerable<XmlNamespaceDefinitionBase> requiredNamespaces, Action choiceContent)
        {
            this.ChoiceContent = choiceContent;
            this.RequiredNamespaces = requiredNamespaces;
        }

        public Action ChoiceContent { get; private set; }

        public IEnumerable<XmlNamespaceDefinitionBase> RequiredNamespaces { get; private set; }
    }
}
