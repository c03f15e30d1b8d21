/*
 * Holds XML message templates and slash-separated path strings that pick out elements and
 * attributes inside them, all as public string constants with no methods or state. Most templates
 * sit beside an Xls-prefixed path: the template is a complete document rooted at NetsRequest or
 * NetsResponse, with a MessageHeader whose ECRID, TerminalID and VersionNumber attributes are
 * empty and a body element whose children start empty. The path names that body under its root;
 * for example, XlsOpen "NetsRequest/Open" selects the Open element of Open. Two families use other
 * roots: xLiteRs, whose values are attributes of one EftData element reached with @ steps, and
 * TransactionResponse, whose paths name its direct children. Because the members are const, C#
 * copies their values into each assembly that uses them at compile time, so a changed value
 * reaches other assemblies only after they are rebuilt.
 */
using System;

namespace MessageToolkit.Xml
{
    /// <summary>
    /// Declared as an ordinary class yet holding only const members, which C# makes implicitly
    /// static; they are read through the type name, e.g. XmlTemplate.Open, and an instance would
    /// carry no data of its own.
    /// </summary>
    public class XmlTemplate
    {
        #region DFS response header
        public const string XlsResponseHeader = "NetsResponse/MessageHeader";
        /// <summary>
        /// Path steps must match names exactly, so this matches only documents whose root is
        /// NetsRequest, such as Open or TransferAmount, and finds nothing in a document rooted at
        /// NetsResponse.
        /// </summary>
        public const string XlsRequestHeader = "NetsRequest/MessageHeader";
        #endregion

        #region DFS LocalMode Response
        /// <summary>
        /// Selects the Dfs13LocalMode body under the NetsResponse root of Localmode; its fields sit
        /// one step lower, e.g. NetsResponse/Dfs13LocalMode/Result.
        /// </summary>
        public const string XlsLocalmode = "NetsResponse/Dfs13LocalMode";
        /// <summary>
        /// Built from string literals joined with +, which C# folds at compile time into one
        /// constant. The text must begin exactly with &lt;?xml: any character before it makes the
        /// document malformed, while the space and line break after ?&gt; are allowed. Every body
        /// child is self-closing and empty, and the tabs and spaces after each \r\n are indentation
        /// only. TerminalID appears twice, once as a MessageHeader attribute and once as a
        /// Dfs13LocalMode child element, so the two are reached by different paths.
        /// </summary>
        public const string Localmode = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                        "<NetsResponse>\r\n  " +
                                        "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\" /> \r\n  " +
                                        "<Dfs13LocalMode>\r\n  \t" +
                                        "<Result/>\r\n  \t" +
                                        "<ResultData/>\r\n    " +
                                        "<Accumulator/>\r\n    " +
                                        "<IssuerID/>\r\n    " +
                                        "<TruncatedPAN/>\r\n    " +
                                        "<TimeStamp/>\r\n    " +
                                        "<CVM/>\r\n    " +
                                        "<SessionNumber/>\r\n    " +
                                        "<StanAuth/>\r\n    " +
                                        "<SequenceNumber/>\r\n    " +
                                        "<TotalAmount/>\r\n    " +
                                        "<RejectionSource/>\r\n    " +
                                        "<RejectionReason/>\r\n    " +
                                        "<TipAmount/>\r\n    " +
                                        "<SurchargeAmount/>\r\n    " +
                                        "<TerminalID/>\r\n    " +
                                        "<SiteID/>\r\n    " +
                                        "<CardIssuerName/>\r\n    " +
                                        "<ResponseCode/>\r\n    " +
                                        "<TCC/>\r\n    " +
                                        "<AID/>\r\n    " +
                                        "<TVR/>\r\n    " +
                                        "<TSI/>\r\n    " +
                                        "<ATC/>\r\n    " +
                                        "<AED/>\r\n    " +
                                        "<IAC/>\r\n  \t" +
                                        "<OrganisationNumber/>\r\n  \t" +
                                        "<BankAgent/>\r\n  \t" +
                                        "<EncryptedPAN/>\r\n  \t" +
                                        "<AccountType/>\r\n  \t" +
                                        "<OptionalData/>\r\n  \t" +
                                        "<XZCounter/>\r\n  \t" +
                                        "<TransactionType/>\r\n  \t" +
                                        "<PAR/>\r\n  " +
                                        "</Dfs13LocalMode>\r\n" +
                                        "</NetsResponse>";

        #endregion

        #region DFS LastFinancialResult Response
        /// <summary>
        /// Differs from XlsLocalmode only in its last step; the two bodies share the same header
        /// and, apart from XZCounter, the same child list.
        /// </summary>
        public const string XlsLastFinancialResult = "NetsResponse/Dfs13LastFinancialResult";
        /// <summary>
        /// Carries the same ordered children as Localmode minus XZCounter, which appears only in
        /// the local-mode body, so a path ending in XZCounter finds nothing here. The header ends
        /// with ""/&gt; with no space before the slash, a spelling a parser treats the same as
        /// Localmode's.
        /// </summary>
        public const string LastFinancialResult = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                  "<NetsResponse>\r\n  " +
                                                  "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                  "<Dfs13LastFinancialResult>\r\n  \t" +
                                                  "<Result/>\r\n  \t" +
                                                  "<ResultData/>\r\n    " +
                                                  "<Accumulator/>\r\n    " +
                                                  "<IssuerID/>\r\n    " +
                                                  "<TruncatedPAN/>\r\n    " +
                                                  "<TimeStamp/>\r\n    " +
                                                  "<CVM/>\r\n    " +
                                                  "<SessionNumber/>\r\n    " +
                                                  "<StanAuth/>\r\n    " +
                                                  "<SequenceNumber/>\r\n    " +
                                                  "<TotalAmount/>\r\n    " +
                                                  "<RejectionSource/>\r\n    " +
                                                  "<RejectionReason/>\r\n    " +
                                                  "<TipAmount/>\r\n    " +
                                                  "<SurchargeAmount/>\r\n    " +
                                                  "<TerminalID/>\r\n    " +
                                                  "<SiteID/>\r\n    " +
                                                  "<CardIssuerName/>\r\n    " +
                                                  "<ResponseCode/>\r\n    " +
                                                  "<TCC/>\r\n    " +
                                                  "<AID/>\r\n    " +
                                                  "<TVR/>\r\n    " +
                                                  "<TSI/>\r\n    " +
                                                  "<ATC/>\r\n    " +
                                                  "<AED/>\r\n    " +
                                                  "<IAC/>\r\n  \t" +
                                                  "<OrganisationNumber/>\r\n  \t" +
                                                  "<BankAgent/>\r\n  \t" +
                                                  "<EncryptedPAN/>\r\n  \t" +
                                                  "<AccountType/>\r\n  \t" +
                                                  "<OptionalData/>\r\n  \t" +
                                                  "<TransactionType/>\r\n  \t" +
                                                  "<PAR/>\r\n  " +
                                                  "</Dfs13LastFinancialResult>\r\n" +
                                                  "</NetsResponse>";

        #endregion

        #region DFS Open Request
        /// <summary>
        /// Selects the empty Open element; it has no children or attributes, so a match shows only
        /// that the document is of this kind.
        /// </summary>
        public const string XlsOpen = "NetsRequest/Open";
        /// <summary>
        /// The smallest request form: a header and one self-closing body element, with no fields
        /// beyond the three empty header attributes.
        /// </summary>
        public const string Open = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                   "<NetsRequest>\r\n  " +
                                   "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                   "<Open/>\r\n" +
                                   "</NetsRequest>";
        #endregion

        #region DFS Close Request
        /// <summary>
        /// Same shape as XlsOpen, with Close as the body step.
        /// </summary>
        public const string XlsClose = "NetsRequest/Close";
        /// <summary>
        /// Identical to Open except for the body element name Close.
        /// </summary>
        public const string Close = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                    "<NetsRequest>\r\n  " +
                                    "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                    "<Close/>\r\n" +
                                    "</NetsRequest>";
        #endregion

        #region DFS Error Response
        /// <summary>
        /// Selects the Dfs13Error body, whose two children ErrorCode and ErrorString start empty.
        /// </summary>
        public const string XlsError = "NetsResponse/Dfs13Error";
        /// <summary>
        /// ErrorCode and ErrorString are child elements rather than attributes, so their values are
        /// element text and paths to them use element steps, not @ steps.
        /// </summary>
        public const string Error = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                    "<NetsResponse>\r\n  " +
                                    "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                    "<Dfs13Error>\r\n    " +
                                    "<ErrorCode/>\r\n    " +
                                    "<ErrorString/>\r\n  " +
                                    "</Dfs13Error>\r\n" +
                                    "</NetsResponse>";

        #endregion

        #region DFS Standard Response
        /// <summary>
        /// Selects the Dfs13StdRsp body, whose single child is Response.
        /// </summary>
        public const string XlsStdRsp = "NetsResponse/Dfs13StdRsp";
        /// <summary>
        /// Single-field response; its deeper indentation of the body is whitespace only and does
        /// not change the element structure.
        /// </summary>
        public const string StdRsp = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                     "<NetsResponse>\r\n  " +
                                     "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n    " +
                                     "<Dfs13StdRsp>\r\n      " +
                                     "<Response/>\r\n    " +
                                     "</Dfs13StdRsp>\r\n" +
                                     "</NetsResponse>";

        #endregion

        #region DFS TransferAmount Request
        /// <summary>
        /// Selects the Dfs13TransferAmount body of the TransferAmount request.
        /// </summary>
        public const string XlsTransferAmount = "NetsRequest/Dfs13TransferAmount";
        /// <summary>
        /// The body holds twelve empty children, TransactionType through OptionalData, in a fixed
        /// order; the amounts are three separate elements Amount1 to Amount3, with Type2 and Type3
        /// beside them.
        /// </summary>
        public const string TransferAmount = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                             "<NetsRequest>\r\n  " +
                                             "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                             "<Dfs13TransferAmount>\r\n    " +
                                             "<TransactionType/>\r\n    " +
                                             "<OperId/>\r\n    " +
                                             "<Amount1/>\r\n    " +
                                             "<Amount2/>\r\n    " +
                                             "<Amount3/>\r\n    " +
                                             "<Type2/>\r\n    " +
                                             "<Type3/>\r\n    " +
                                             "<HostData/>\r\n    " +
                                             "<ArticleNumber/>\r\n    " +
                                             "<PCC/>\r\n    " +
                                             "<AuthorisationCode/>\r\n    " +
                                             "<OptionalData/>\r\n  " +
                                             "</Dfs13TransferAmount>\r\n" +
                                             "</NetsRequest>";

        #endregion

        #region DFS DisplayText Response
        /// <summary>
        /// Selects the Dfs13DisplayText body that wraps one Text element.
        /// </summary>
        public const string XlsDisplayText = "NetsResponse/Dfs13DisplayText";
        /// <summary>
        /// Unlike most templates, Text here is not empty: it already carries Source and TextID
        /// attributes and the content DEFAULT TEXT, so reading this template unchanged yields those
        /// values rather than empty ones.
        /// </summary>
        public const string DisplayText = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                          "<NetsResponse>\r\n  " +
                                          "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n    " +
                                          "<Dfs13DisplayText>\r\n\t      " +
                                          "<Text Source=\"1\" TextID=\"1003\">DEFAULT TEXT</Text>\r\n    " +
                                          "</Dfs13DisplayText>\r\n" +
                                          "</NetsResponse>";

        #endregion

        #region DFS IsBMStatus Response
        /// <summary>
        /// Selects the Dfs13IsBMStatus body, which holds one empty Text child.
        /// </summary>
        public const string XlsIsBMStatus = "NetsResponse/Dfs13IsBMStatus";
        /// <summary>
        /// Text is written &lt;Text /&gt; with a space before the slash; a parser sees the same
        /// empty element as &lt;Text/&gt; in PrintText.
        /// </summary>
        public const string IsBMStatus = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                         "<NetsResponse>\r\n  " +
                                         "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n    " +
                                         "<Dfs13IsBMStatus>\r\n\t     " +
                                         "<Text />\r\n    " +
                                         "</Dfs13IsBMStatus>\r\n" +
                                         "</NetsResponse>";

        #endregion

        #region DFS PrintText Response
        /// <summary>
        /// Selects the Dfs13PrintText body under the NetsResponse root.
        /// </summary>
        public const string XlsPrintText = "NetsResponse/Dfs13PrintText";
        /// <summary>
        /// PrintText and IsBMStatus both carry a single Text child; only the body element name, the
        /// second path step, tells them apart.
        /// </summary>
        public const string PrintText = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                        "<NetsResponse>\r\n  " +
                                        "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                        "<Dfs13PrintText>\r\n     " +
                                        "<Text/>\r\n  " +
                                        "</Dfs13PrintText>\r\n" +
                                        "</NetsResponse>";

        #endregion

        #region Dfs13Administration Request
        /// <summary>
        /// Selects the Dfs13Administration body of the Administration request.
        /// </summary>
        public const string XlsAdministration = "NetsRequest/Dfs13Administration";
        /// <summary>
        /// Holds OperId, AdmCode and OptionalData; BibAdministration repeats OperId and AdmCode
        /// under another body name and has no OptionalData.
        /// </summary>
        public const string Administration = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                             "<NetsRequest>\r\n  " +
                                             "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                             "<Dfs13Administration>\r\n    " +
                                             "<OperId/>\r\n    " +
                                             "<AdmCode/>\r\n    " +
                                             "<OptionalData/>\r\n  " +
                                             "</Dfs13Administration>\r\n" +
                                             "</NetsRequest>";

        #endregion

        #region Dfs13TransferCardData Request
        /// <summary>
        /// Selects the Dfs13TransferCardData body with its Track2, Track3 and Origin children.
        /// </summary>
        public const string XlsTransferCardData = "NetsRequest/Dfs13TransferCardData";
        /// <summary>
        /// Three empty children in the order Track2, Track3, Origin; their values are element text,
        /// reached with a further step such as NetsRequest/Dfs13TransferCardData/Track2.
        /// </summary>
        public const string TransferCardData = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                               "<NetsRequest>\r\n  " +
                                               "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                               "<Dfs13TransferCardData>\r\n    " +
                                               "<Track2/>\r\n    " +
                                               "<Track3/>\r\n    " +
                                               "<Origin/>\r\n  " +
                                               "</Dfs13TransferCardData>\r\n" +
                                               "</NetsRequest>";

        #endregion

        #region Dfs13SendJson Request
        /// <summary>
        /// Selects the Dfs13SendJson body under NetsRequest.
        /// </summary>
        public const string XlsSendJson = "NetsRequest/Dfs13SendJson";
        /// <summary>
        /// The payload goes in the single Data element as text; once serialized, characters such as
        /// &lt; and &amp; in that text appear escaped, and a raw &lt; spliced into this string
        /// directly would make it malformed.
        /// </summary>
        public const string SendJson = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                       "<NetsRequest>\r\n  " +
                                       "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                       "<Dfs13SendJson>\r\n    " +
                                       "<Data/>\r\n  " +
                                       "</Dfs13SendJson>\r\n" +
                                       "</NetsRequest>";

        #endregion

        #region Dfs13JsonReceived Response
        /// <summary>
        /// Same body shape as SendJson but under NetsResponse and named Dfs13JsonReceived, so the
        /// two paths never match the same document.
        /// </summary>
        public const string XlsJsonReceived = "NetsResponse/Dfs13JsonReceived";
        /// <summary>
        /// Response counterpart of SendJson with one empty Data child.
        /// </summary>
        public const string JsonReceived = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                           "<NetsResponse>\r\n  " +
                                           "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                           "<Dfs13JsonReceived>\r\n    " +
                                           "<Data/>\r\n  " +
                                           "</Dfs13JsonReceived>\r\n" +
                                           "</NetsResponse>";

        #endregion

        #region DFS SendTld Request
        /// <summary>
        /// Selects the Dfs13SendTld body, whose TldType and Data are child elements.
        /// </summary>
        public const string XlsSendTld = "NetsRequest/Dfs13SendTld";
        /// <summary>
        /// TldType and Data are child elements here; the multiterminal SendTLD request below
        /// carries the same names as attributes, so a path written for one form does not reach the
        /// other.
        /// </summary>
        public const string SendTld = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                      "<NetsRequest>\r\n  " +
                                      "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                      "<Dfs13SendTld>\r\n     " +
                                      "<TldType/>\r\n     " +
                                      "<Data/>\r\n  " +
                                      "</Dfs13SendTld>\r\n" +
                                      "</NetsRequest>";

        #endregion

        #region DFS TldReceived Response
        /// <summary>
        /// Selects the Dfs13TldReceived body under NetsResponse.
        /// </summary>
        public const string XlsTldReceived = "NetsResponse/Dfs13TldReceived";
        /// <summary>
        /// Mirrors SendTld under the NetsResponse root, with the same TldType and Data children.
        /// </summary>
        public const string TldReceived = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                          "<NetsResponse>\r\n  " +
                                          "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                          "<Dfs13TldReceived>\r\n     " +
                                          "<TldType/>\r\n     " +
                                          "<Data/>\r\n  " +
                                          "</Dfs13TldReceived>\r\n" +
                                          "</NetsResponse>";

        #endregion

        #region DFS TerminalReady
        /// <summary>
        /// Selects the Dfs13TerminalReady element, which in this template is empty.
        /// </summary>
        public const string XlsTerminalReady = "NetsResponse/Dfs13TerminalReady";
        /// <summary>
        /// Dfs13TerminalReady is self-closing, so OptionalData is its sibling directly under
        /// NetsResponse, not its child. Its path is therefore NetsResponse/OptionalData, and
        /// NetsResponse/Dfs13TerminalReady/OptionalData matches nothing in this template.
        /// </summary>
        public const string TerminalReady = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                            "<NetsResponse>\r\n  " +
                                            "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                            "<Dfs13TerminalReady/>\r\n  " +
                                            "<OptionalData />\r\n" +
                                            "</NetsResponse>";

        #endregion

        #region DFS BarcodeReader
        /// <summary>
        /// Selects the Dfs13BarcodeReader body holding one Data child.
        /// </summary>
        public const string XlsBarcodeReader = "NetsResponse/Dfs13BarcodeReader";
        /// <summary>
        /// One empty Data child, the same child name used by SendJson, JsonReceived and the Tld
        /// templates; the body step in the path is what separates them.
        /// </summary>
        public const string BarcodeReader = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                            "<NetsResponse>\r\n  " +
                                            "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                            "<Dfs13BarcodeReader>\r\n     " +
                                            "<Data/>\r\n  " +
                                            "</Dfs13BarcodeReader>\r\n" +
                                            "</NetsResponse>";

        #endregion

        #region DFS ActivateBTCompanion
        /// <summary>
        /// Selects the Dfs13ActivateBTCompanion body with its ResultData and Success children.
        /// </summary>
        public const string XlsActivateBTCompanion = "NetsResponse/Dfs13ActivateBTCompanion";
        /// <summary>
        /// Success is a child element here, while xLiteRs carries a Success attribute; the first is
        /// read as element text and the second through an @ step.
        /// </summary>
        public const string ActivateBTCompanion = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                  "<NetsResponse>\r\n  " +
                                                  "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                  "<Dfs13ActivateBTCompanion>\r\n     " +
                                                  "<ResultData/>\r\n     " +
                                                  "<Success/>\r\n  " +
                                                  "</Dfs13ActivateBTCompanion>\r\n" +
                                                  "</NetsResponse>";

        #endregion

        #region Dfs13BibTransaction

        /// <summary>
        /// Selects the Dfs13BibTransaction body of the BibTransaction request.
        /// </summary>
        public const string XlsBibTransaction = "NetsRequest/Dfs13BibTransaction";
        /// <summary>
        /// Has a single Amount element, unlike the three numbered amounts of TransferAmount, and a
        /// TransactionData element, a name that xLiteRs uses for an attribute instead.
        /// </summary>
        public const string BibTransaction = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                             "<NetsRequest>\r\n  " +
                                             "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                             "<Dfs13BibTransaction>\r\n    " +
                                             "<Amount/>\r\n    " +
                                             "<TransactionData/>\r\n  " +
                                             "</Dfs13BibTransaction>\r\n" +
                                             "</NetsRequest>";

        #endregion

        #region Dfs13BibAdministration

        /// <summary>
        /// Selects the Dfs13BibAdministration body.
        /// </summary>
        public const string XlsBibAdministration = "NetsRequest/Dfs13BibAdministration";
        /// <summary>
        /// Holds OperId and AdmCode in the same order as Administration, without its OptionalData.
        /// </summary>
        public const string BibAdministration = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                "<NetsRequest>\r\n  " +
                                                "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                "<Dfs13BibAdministration>\r\n    " +
                                                "<OperId/>\r\n    " +
                                                "<AdmCode/>\r\n  " +
                                                "</Dfs13BibAdministration>\r\n" +
                                                "</NetsRequest>";

        #endregion

        #region MethodRejected
        /// <summary>
        /// Selects the MethodRejected body; the step has no Dfs13 prefix, and matching is by exact
        /// name.
        /// </summary>
        public const string XlsMethodRejected = "NetsResponse/MethodRejected";
        /// <summary>
        /// Response with Code and Info children; the MethodRejectCode and MethodRejectInfo elements
        /// of BaxiProperties are separate elements under a different body.
        /// </summary>
        public const string MethodRejected = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                             "<NetsResponse>\r\n  " +
                                             "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                             "<MethodRejected>\r\n    " +
                                             "<Code/>\r\n    " +
                                             "<Info/>\r\n  " +
                                             "</MethodRejected>\r\n" +
                                             "</NetsResponse>";

        #endregion

        #region GetBaxiProperties
        /// <summary>
        /// The last step is BaxiProperties, the same element name XlsBaxiProperties uses under
        /// NetsResponse; only the root step tells request from response.
        /// </summary>
        public const string XlsGetBaxiProperties = "NetsRequest/BaxiProperties";
        /// <summary>
        /// The request carries an empty BaxiProperties element, whereas the response template lists
        /// each property as a child.
        /// </summary>
        public const string GetBaxiProperties = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                "<NetsRequest>\r\n  " +
                                                "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                "<BaxiProperties/>\r\n" +
                                                "</NetsRequest>";
        #endregion

        #region BaxiProperties
        /// <summary>
        /// Selects the BaxiProperties body under NetsResponse, not the empty request element of
        /// GetBaxiProperties.
        /// </summary>
        public const string XlsBaxiProperties = "NetsResponse/BaxiProperties";
        /// <summary>
        /// A flat list of empty property elements, Version through SplitAcquiring, all direct
        /// children of BaxiProperties; one property is reached with one more step, e.g.
        /// NetsResponse/BaxiProperties/ComPort. TerminalID here is an element, distinct from the
        /// TerminalID attribute on MessageHeader, and element order is as written in this string.
        /// </summary>
        public const string BaxiProperties = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                             "<NetsResponse>\r\n  " +
                                             "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                             "<BaxiProperties>\r\n    " +
                                             "<Version/>\r\n    " +
                                             "<TerminalType/>\r\n    " +
                                             "<TerminalID/>\r\n    " +
                                             "<TerminalSwVersion/>\r\n    " +
                                             "<MethodRejectInfo/>\r\n    " +
                                             "<TerminalDeviceData_TLD/>\r\n    " +
                                             "<MethodRejectCode/>\r\n    " +
                                             "<LogFilePrefix/>\r\n    " +
                                             "<LogFilePath/>\r\n    " +
                                             "<HostIpAddress/>\r\n    " +
                                             "<VendorInfoExtended/>\r\n    " +
                                             "<DeviceString/>\r\n    " +
                                             "<MultiInstanceConfigFile/>\r\n    " +
                                             "<ClientID/>\r\n    " +
                                             "<TraceLevel/>\r\n    " +
                                             "<BaudRate/>\r\n    " +
                                             "<ComPort/>\r\n    " +
                                             "<HostPort/>\r\n    " +
                                             "<IndicateEotTransaction/>\r\n    " +
                                             "<CutterSupport/>\r\n    " +
                                             "<PrinterWidth/>\r\n    " +
                                             "<DisplayWidth/>\r\n    " +
                                             "<PowerCycleCheck/>\r\n    " +
                                             "<TidSupervision/>\r\n    " +
                                             "<AutoGetCustomerInfo/>\r\n    " +
                                             "<TerminalReady/>\r\n    " +
                                             "<UseDisplayTextID/>\r\n    " +
                                             "<UseExtendedLocalMode/>\r\n    " +
                                             "<SerialDriver/>\r\n    " +
                                             "<MsgRouterOn/>\r\n    " +
                                             "<MsgRouterIpAddress/>\r\n    " +
                                             "<MsgRouterPort/>\r\n    " +
                                             "<UseSplitDisplayText/>\r\n    " +
                                             "<Use2KBuffer/>\r\n    " +
                                             "<SocketListener/>\r\n    " +
                                             "<SocketListenerAddress/>\r\n    " +
                                             "<SocketListenerPort/>\r\n    " +
                                             "<LogAutoDeleteDays/>\r\n    " +
                                             "<AlwaysUseTotalAmountInExtendedLM/>\r\n    " +
                                             "<UseMultiInstance/>\r\n    " +
                                             "<BluetoothTunnel/>\r\n    " +
                                             "<PreventLoyaltyFromPurchase/>\r\n    " +
                                             "<EnableEcrForm/>\r\n    " +
                                             "<EcrFormLanguage/>\r\n    " +
                                             "<PinByPass/>\r\n    " +
                                             "<DelegateCommunication/>\r\n    " +
                                             "<LinkControlTimeout/>\r\n    " +
                                             "<StoreBoxAPIHost/>\r\n    " +
                                             "<StoreBoxAuthToken/>\r\n    " +
                                             "<SplitAcquiring/>\r\n   " +
                                             "</BaxiProperties>\r\n" +
                                             "</NetsResponse>";

        #endregion

        #region SetBaxiProperties
        /// <summary>
        /// Request path whose last step SetBaxiProperties also ends XlsSetBaxiPropertiesResponse
        /// under NetsResponse.
        /// </summary>
        public const string XlsSetBaxiProperties = "NetsRequest/SetBaxiProperties";
        /// <summary>
        /// Request with an empty SetBaxiProperties element; no property children appear in the
        /// template.
        /// </summary>
        public const string SetBaxiProperties = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                "<NetsRequest>\r\n  " +
                                                "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                "<SetBaxiProperties/>\r\n" +
                                                "</NetsRequest>";
        #endregion

        #region SetBaxiProperties Response
        /// <summary>
        /// Differs from XlsSetBaxiProperties only in its root step.
        /// </summary>
        public const string XlsSetBaxiPropertiesResponse = "NetsResponse/SetBaxiProperties";
        /// <summary>
        /// Same empty body as the request; the root element name is the only difference between the
        /// two strings.
        /// </summary>
        public const string SetBaxiPropertiesResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                        "<NetsResponse>\r\n  " +
                                                        "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                        "<SetBaxiProperties/>\r\n" +
                                                        "</NetsResponse>";
        #endregion

        #region XLS Responses

        #region Success
        /// <summary>
        /// The paths from here to XlsxLiteTransactionData address the xLiteRs template below; the @
        /// step selects an attribute of EftData, so the match is an attribute node with a text
        /// value, not an element.
        /// </summary>
        public const string XlsxLiteSuccess = "xLiteRs/EftData/@Success";
        #endregion

        #region Status
        /// <summary>
        /// Selects the Status attribute of EftData, an empty string in the template.
        /// </summary>
        public const string XlsxLiteStatus = "xLiteRs/EftData/@Status";
        #endregion

        #region Message
        /// <summary>
        /// Selects the Message attribute of EftData.
        /// </summary>
        public const string XlsxLiteMessage = "xLiteRs/EftData/@Message";
        #endregion

        #region Amount
        /// <summary>
        /// Selects the Amount attribute; its value is text in the document, so any number comes
        /// from parsing that text.
        /// </summary>
        public const string XlsxLiteAmount = "xLiteRs/EftData/@Amount";
        #endregion

        #region EFTTime
        /// <summary>
        /// Selects the EFTTime attribute of EftData, not the TimeStamp of the root.
        /// </summary>
        public const string XlsxLiteEftTime = "xLiteRs/EftData/@EFTTime";
        #endregion

        #region TimeStamp
        public const string XlsxLiteTimeStamp = "xLiteRs/@TimeStamp";
        #endregion

        #region CardNumber
        /// <summary>
        /// Selects the CardNumber attribute of EftData.
        /// </summary>
        public const string XlsxLiteCardNumber = "xLiteRs/EftData/@CardNumber";
        #endregion

        #region CustomerReceipt
        /// <summary>
        /// Selects CustomerReceipt; as an attribute value, literal line breaks in it are turned
        /// into spaces by XML attribute-value normalization unless written as character references.
        /// </summary>
        public const string XlsxLiteCustomerReceipt = "xLiteRs/EftData/@CustomerReceipt";
        #endregion

        #region ControlReceipt
        /// <summary>
        /// Selects ControlReceipt, held as an attribute like CustomerReceipt and subject to the
        /// same normalization.
        /// </summary>
        public const string XlsxLiteControlReceipt = "xLiteRs/EftData/@ControlReceipt";
        #endregion

        #region UsageIsPayment
        /// <summary>
        /// Selects UsageIsPayment from EftData.
        /// </summary>
        public const string XlsxLiteUsageIsPayment = "xLiteRs/EftData/@UsageIsPayment";
        #endregion

        #region AuthCode
        /// <summary>
        /// Selects the AuthCode attribute; XlsOPIAuthCode reaches an AuthCode element of
        /// TransactionResponse instead.
        /// </summary>
        public const string XlsxLiteAuthCode = "xLiteRs/EftData/@AuthCode";
        #endregion

        #region CVM
        /// <summary>
        /// Selects the CVM attribute; Localmode and LastFinancialResult hold CVM as an element,
        /// reached by a different path.
        /// </summary>
        public const string XlsxLiteCVM = "xLiteRs/EftData/@CVM";
        #endregion

        #region EnableCheckPerson
        /// <summary>
        /// Selects EnableCheckPerson from EftData.
        /// </summary>
        public const string XlsxLiteEnableCheckPerson = "xLiteRs/EftData/@EnableCheckPerson";
        #endregion

        #region EnableSignature
        /// <summary>
        /// Selects EnableSignature from EftData.
        /// </summary>
        public const string XlsxLiteEnableSignature = "xLiteRs/EftData/@EnableSignature";
        #endregion

        #region ManisonFileID
        /// <summary>
        /// Selects ManisonFileID, spelled exactly as the attribute in the template.
        /// </summary>
        public const string XlsxLiteManisonFileID = "xLiteRs/EftData/@ManisonFileID";
        #endregion

        #region TransactionData
        /// <summary>
        /// Selects TransactionData from EftData; in BibTransaction the same name is an element.
        /// </summary>
        public const string XlsxLiteTransactionData = "xLiteRs/EftData/@TransactionData";
        #endregion
        #endregion

        #region Interrupted
        /// <summary>
        /// Fixed text with a BAX: prefix and lines separated by \r\n, two breaks right after the
        /// prefix and one at the end; an exact comparison succeeds only when the other text has the
        /// same \r\n endings and that trailing break.
        /// </summary>
        public const string XlsxLiteInterrupted = "BAX:\r\n\r\nInterrupted\r\nCommandFailed\r\n";
        /// <summary>
        /// Same wording as the last line of XlsxLiteInterruptedIncomingInfo without prefix or
        /// breaks, so a substring search finds it inside that text.
        /// </summary>
        public const string XlsxLiteProblemReadingInfo = "Problem with reading incoming information";
        /// <summary>
        /// Same layout as XlsxLiteInterrupted but with bare \n breaks, so text using \r\n endings
        /// will not equal this string even when the words match.
        /// </summary>
        public const string XlsxLiteInterruptedIncomingInfo = "BAX:\n\nInterrupted\nProblem with reading incoming information\n";
        #endregion

        #region XlsxLite Response
        /// <summary>
        /// Selects the EftData element itself, parent of every attribute reached by the @ paths
        /// above.
        /// </summary>
        public const string XlsxLiteResponse = "xLiteRs/EftData";

        #region xLiteRs
        /// <summary>
        /// The declaration uses lowercase utf-8, which XML matches case-insensitively, so it names
        /// the same encoding as the other templates. All data sits in attributes of one EftData
        /// element; the line breaks inside its start tag are legal whitespace between attributes.
        /// Each fragment that continues the tag ends with a space, which separates its last
        /// attribute from the next fragment's first; without it the text would read
        /// CardValid=""AID_Version and fail to parse.
        /// </summary>
        public const string xLiteRs = "<?xml version=\"1.0\" encoding=\"utf-8\"?>\r\n" +
                                      "<xLiteRs TimeStamp=\"\" PosSeqNumber=\"\">\r\n" +
                                      "  <EftData Success=\"\" Status=\"\" Message=\"\" Amount=\"\" EFTId=\"\" PosTime=\"\" \r\n" +
                                      "    EFTTime=\"\" CardNumber=\"\" CardValid=\"\" " + 
                                      "AID_Version=\"\" CardName=\"\" UsageMethod=\"\" UsageMethodName=\"\" \r\n" +
                                      "    UsageIsPayment=\"\" BranchCode=\"\" AppCrypt=\"\" AuthCode=\"\" CVM=\"\" " +
                                      "EnableCheckPerson=\"\" EnableSignature=\"\" \r\n" +
                                      "    ManisonFileID=\"\"  TransactionData=\"\" CustomerReceipt=\"\" ControlReceipt=\"\" " + 
                                      "/>\r\n" +
                                      "</xLiteRs>\r\n";
        #endregion
        #endregion

        #region KEEP ALIVE

        /// <summary>
        /// Path to KeepAlive under NetsResponse, which matches XmlProtocolKeepAlive;
        /// KeepAliveRequest has NetsRequest as its root, so this path finds nothing in it.
        /// </summary>
        public const string XlsxKeepAlive = "NetsResponse/KeepAlive";

        /// <summary>
        /// Request with an empty KeepAlive element; the space in &lt;KeepAlive /&gt; is
        /// insignificant to a parser.
        /// </summary>
        public const string KeepAliveRequest = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                            "<NetsRequest>\r\n  " +
                                            "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                            "<KeepAlive />\r\n" +
                                            "</NetsRequest>";

        #endregion

        #region XML Protocol

        #region XML KEEP ALIVE
        /// <summary>
        /// Same body as KeepAliveRequest under the NetsResponse root, the document that
        /// XlsxKeepAlive selects into.
        /// </summary>
        public const string XmlProtocolKeepAlive = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                            "<NetsResponse>\r\n  " +
                                            "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                            "<KeepAlive />\r\n" +
                                            "</NetsResponse>";

        #endregion

        #region NETS Response Format

        #region OPI Common IDs = DFS & PXML

        /// <summary>
        /// The paths from here to XlsDCCExchangeRate name direct children of the
        /// TransactionResponse root of OPIResponse, which has no MessageHeader, so the header paths
        /// do not apply to it; this one selects IssuerId.
        /// </summary>
        public const string XlsOPIIssuerId = "TransactionResponse/IssuerId";

        /// <summary>
        /// Selects SequenceNo, the first child in OPIResponse.
        /// </summary>
        public const string XlsOPISequenceNo = "TransactionResponse/SequenceNo";

        /// <summary>
        /// Names a TransactionType child of TransactionResponse; OPIResponse holds TransType, which
        /// XlsTransType below selects.
        /// </summary>
        public const string XlsOPITransType = "TransactionResponse/TransactionType";
        /// <summary>
        /// Selects the TransType element present in OPIResponse.
        /// </summary>
        public const string XlsTransType = "TransactionResponse/TransType";

        /// <summary>
        /// Selects PAN, element text under TransactionResponse.
        /// </summary>
        public const string XlsOPIPAN = "TransactionResponse/PAN";

        /// <summary>
        /// Selects RRN under TransactionResponse.
        /// </summary>
        public const string XlsOPIRRN = "TransactionResponse/RRN";

        /// <summary>
        /// Selects OfflineFlag under TransactionResponse.
        /// </summary>
        public const string XlsOPIOfflineFlag = "TransactionResponse/OfflineFlag";

        /// <summary>
        /// Shares its name with the xLiteRs AuthCode attribute but selects an element, reached
        /// without @.
        /// </summary>
        public const string XlsOPIAuthCode = "TransactionResponse/AuthCode";

        /// <summary>
        /// Selects EntryMode under the same TransactionResponse root as the neighbouring paths.
        /// </summary>
        public const string XlsEntryMode = "TransactionResponse/EntryMode";

        /// <summary>
        /// Selects MerchantId, which OPIResponse writes on one line together with TerminalId.
        /// </summary>
        public const string XlsMerchantId = "TransactionResponse/MerchantId";

        /// <summary>
        /// Path steps are case-sensitive: this selects TerminalId as spelled in OPIResponse, a
        /// different name from the TerminalID elements of Localmode and BaxiProperties.
        /// </summary>
        public const string XlsTerminalID = "TransactionResponse/TerminalId";

        /// <summary>
        /// Selects RespCode under TransactionResponse.
        /// </summary>
        public const string XlsOPIRespCode = "TransactionResponse/RespCode";

        /// <summary>
        /// Selects RespText under TransactionResponse.
        /// </summary>
        public const string XlsOPIRespText = "TransactionResponse/RespText";

        /// <summary>
        /// Selects PrintData under TransactionResponse.
        /// </summary>
        public const string XlsOPIPrintData = "TransactionResponse/PrintData";

        /// <summary>
        /// Selects TransToken under TransactionResponse.
        /// </summary>
        public const string XlsOPITransToken = "TransactionResponse/TransToken";

        /// <summary>
        /// Selects ExpiryDate under TransactionResponse.
        /// </summary>
        public const string XlsOPIExpiryDate = "TransactionResponse/ExpiryDate";

        /// <summary>
        /// A single-step path that selects the TransactionResponse root itself, parent of every
        /// element the other paths in this group reach.
        /// </summary>
        public const string XlsOPITransactionResponse = "TransactionResponse";

        /// <summary>
        /// The four paths from here select DCCIndicator, BillingAmount, BillingCurrency and
        /// DCCExchangeRate, which OPIResponse places between EntryMode and MerchantId.
        /// </summary>
        public const string XlsDCCIndicator = "TransactionResponse/DCCIndicator";
        public const string XlsBillingAmount = "TransactionResponse/BillingAmount";
        public const string XlsBillingCurrency = "TransactionResponse/BillingCurrency";
        public const string XlsDCCExchangeRate = "TransactionResponse/DCCExchangeRate";
        #endregion

        /// <summary>
        /// These amount paths use the same root; TransAmount and OtherAmount are the third and
        /// fourth children of OPIResponse, and TipAmount is the last.
        /// </summary>
        public const string XlsOPITransAmount = "TransactionResponse/TransAmount";
        public const string XlsOPIOtherAmount = "TransactionResponse/OtherAmount";
        public const string XlsOPITipAmount = "TransactionResponse/TipAmount";

        /// <summary>
        /// This document has no MessageHeader and no body wrapper: every field is a direct, empty
        /// child of TransactionResponse. The trailing spaces after BillingCurrency and
        /// DCCExchangeRate and the mixed tabs and spaces are whitespace between elements and do not
        /// change the structure.
        /// </summary>
        public const string OPIResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                    "<TransactionResponse>\r\n  \t" +
                                    "<SequenceNo/>\r\n  \t" +
                                    "<TransType/>\r\n" +
                                    "\t<TransAmount/>\r\n" +
                                    "\t<OtherAmount/>\r\n" +
                                    "    <RespCode/>\r\n    " +
                                    "<RespText/>\r\n    " +
                                    "<RRN/>\r\n    " +
                                    "<OfflineFlag/>\r\n    " +
                                    "<TransToken/>\r\n    " +
                                    "<IssuerId/>\r\n    " +
                                    "<PAN/>\r\n    " +
                                    "<ExpiryDate/>\r\n    " +
                                    "<AuthCode/>\r\n    " +
                                    "<EntryMode/>\r\n    " +
                                    "<DCCIndicator/>\r\n    " +
                                    "<BillingAmount/>\r\n    " +
                                    "<BillingCurrency/>  \r\n    " +
                                    "<DCCExchangeRate/>  \r\n    " +
                                    "<MerchantId/>\r\n    <TerminalId/>\r\n    " +
                                    "<PrintData/>\r\n    " +
                                    "<TipAmount/>\r\n" +
                                    "</TransactionResponse>";

        #endregion
        #endregion


        #region MULTITERMINAL

        #region MULTITERMINAL REQUESTS

        /// <summary>
        /// Selects the MultiterminalConfigRequest wrapper, which every multiterminal request
        /// template here has under NetsRequest whatever operation element it contains; the longer
        /// paths below name the operation.
        /// </summary>
        public const string XlsMultiterminalConfigRequest = "NetsRequest/MultiterminalConfigRequest";

        #region GetListOfTerminalsFromXmlConfig

        /// <summary>
        /// The operation is the empty GetListOfTerminalsFromXmlConfig child of the wrapper, one
        /// step below it: NetsRequest/MultiterminalConfigRequest/GetListOfTerminalsFromXmlConfig.
        /// </summary>
        public const string XmlGetListOfTerminalsFromXmlConfigRequest = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                           "<NetsRequest>\r\n  " +
                                                           "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                           "<MultiterminalConfigRequest>\r\n" +
                                                           "    <GetListOfTerminalsFromXmlConfig />\r\n" +
                                                           "  </MultiterminalConfigRequest>\r\n" +
                                                           "</NetsRequest>";
        #endregion

        #region GetListOfTerminalsFromXmlConfig

        /// <summary>
        /// Selects the MultiterminalConfigResponse wrapper shared by every multiterminal response
        /// template here, the error response included.
        /// </summary>
        public const string XlsMultiterminalConfigResponse = "NetsResponse/MultiterminalConfigResponse";

        /// <summary>
        /// GetListOfTerminalsFromXmlConfig is written with separate start and end tags around a
        /// line break and spaces instead of self-closing, so as written it has no child elements,
        /// only that whitespace text.
        /// </summary>
        public const string XmlGetListOfTerminalsFromXmlConfigResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                            "<NetsResponse>\r\n  " +
                                                            "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                            "<MultiterminalConfigResponse>\r\n" +
                                                            "    <GetListOfTerminalsFromXmlConfig>\r\n" +
                                                            "    </GetListOfTerminalsFromXmlConfig>\r\n" +
                                                            "  </MultiterminalConfigResponse>\r\n" +
                                                            "</NetsResponse>";
        #endregion

        #region MultiterminalConfigAddNewTerminal

        /// <summary>
        /// Three-step path through the request wrapper to AddNewTerminal, whose data sits in
        /// attributes.
        /// </summary>
        public const string XlsMultiterminalConfigAddNewTerminal = "NetsRequest/MultiterminalConfigRequest/AddNewTerminal";

        public const string XmlMultiterminalAddNewTerminal = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                 "<NetsRequest>\r\n  " +
                                                 "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                 "<MultiterminalConfigRequest>\r\n" +
                                                 "    <AddNewTerminal Id=\"\" Name=\"\" PosId=\"\" ConnectionType=\"\" SocketListener=\"\" " +
                                                   "SocketListenerPort=\"\" ComPort=\"\" BaudRate=\"\" /> \r\n" +
                                                 "  </MultiterminalConfigRequest>\r\n" +
                                                 "</NetsRequest>";
        #endregion

        #region MultiterminalConfigAddNewTerminalResponse

        /// <summary>
        /// Selects AddNewTerminal under the response wrapper; it differs from the request path in
        /// its first two steps.
        /// </summary>
        public const string XlsMultiterminalConfigTeAddNewTerminalResponse = "NetsResponse/MultiterminalConfigResponse/AddNewTerminal";

        /// <summary>
        /// The response reduces the element to Id and Status attributes; the other request
        /// attributes are not present in it.
        /// </summary>
        public const string XmlMultiterminalAddNewTerminalResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                        "<NetsResponse>\r\n  " +
                                                        "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                        "<MultiterminalConfigResponse>\r\n" +
                                                        "    <AddNewTerminal Id=\"\" Status=\"\" /> \r\n" +
                                                        "  </MultiterminalConfigResponse>\r\n" +
                                                        "</NetsResponse>";
        #endregion

        #region MultiterminalConfigEditTerminal

        /// <summary>
        /// Path to the EditTerminal operation element under the request wrapper.
        /// </summary>
        public const string XlsMultiterminalConfigEditTerminal = "NetsRequest/MultiterminalConfigRequest/EditTerminal";

        /// <summary>
        /// Carries the same eight attributes as AddNewTerminal, so only the element name tells an
        /// edit from an add; the trailing space after ConnectionType="" in the first fragment keeps
        /// it apart from SocketListener.
        /// </summary>
        public const string XmlMultiterminalEditTerminal = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                               "<NetsRequest>\r\n  " +
                                               "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                               "<MultiterminalConfigRequest>\r\n" +
                                               "    <EditTerminal Id=\"\" Name=\"\" PosId=\"\" ConnectionType=\"\" " +
                                                 "SocketListener=\"\" SocketListenerPort=\"\" ComPort=\"\" BaudRate=\"\" /> \r\n" +
                                               "  </MultiterminalConfigRequest>\r\n" +
                                               "</NetsRequest>";
        #endregion

        #region MultiterminalConfigRemoveTerminal

        /// <summary>
        /// Path to the RemoveTerminal operation element under the request wrapper.
        /// </summary>
        public const string XlsMultiterminalConfigRemoveTerminal = "NetsRequest/MultiterminalConfigRequest/RemoveTerminal";

        /// <summary>
        /// RemoveTerminal has four attributes, Id, Name, PosId and ConnectionType, without the
        /// socket and serial settings of AddNewTerminal and EditTerminal.
        /// </summary>
        public const string XmlMultiterminalRemoveTerminal = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                 "<NetsRequest>\r\n  " +
                                                 "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                 "<MultiterminalConfigRequest>\r\n" +
                                                 "    <RemoveTerminal Id=\"\" Name=\"\" PosId=\"\" ConnectionType=\"\" /> \r\n" +
                                                 "  </MultiterminalConfigRequest>\r\n" +
                                                 "</NetsRequest>";
        #endregion

        #region MultiterminalConfigTestConnectionTerminalRequest

        /// <summary>
        /// Path to the TestConnectionTerminal element under the request wrapper.
        /// </summary>
        public const string XlsMultiterminalConfigTestConnectionTerminalRequest = "NetsRequest/MultiterminalConfigRequest/TestConnectionTerminal";

        public const string XmlMultiterminalTestConnectionTerminalRequest = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                 "<NetsRequest>\r\n  " +
                                                 "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                 "<MultiterminalConfigRequest>\r\n" +
                                                 "    <TestConnectionTerminal Id=\"\" ConnType=\"\" /> \r\n" +
                                                 "  </MultiterminalConfigRequest>\r\n" +
                                                 "</NetsRequest>";
        #endregion

        #region MultiterminalConfigTestConnectionTerminalResponse

        /// <summary>
        /// Path to TestConnectionTerminal under the response wrapper.
        /// </summary>
        public const string XlsMultiterminalConfigTestConnectionTerminalResponse = "NetsResponse/MultiterminalConfigResponse/TestConnectionTerminal";

        /// <summary>
        /// Response with the same Id and Status attribute pair as the AddNewTerminal response.
        /// </summary>
        public const string XmlMultiterminalTestConnectionTerminalResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                        "<NetsResponse>\r\n  " +
                                                        "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                        "<MultiterminalConfigResponse>\r\n" +
                                                        "    <TestConnectionTerminal Id=\"\" Status=\"\" /> \r\n" +
                                                        "  </MultiterminalConfigResponse>\r\n" +
                                                        "</NetsResponse>";
        #endregion

        #region MultiterminalConfigSendTLD

        /// <summary>
        /// Path to SendTLD, with upper-case TLD, under the request wrapper; it does not match the
        /// Dfs13SendTld body.
        /// </summary>
        public const string XlsMultiterminalConfigSendTLDRequest = "NetsRequest/MultiterminalConfigRequest/SendTLD";
        public const string XmlMultiterminalSendTLDRequest = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                 "<NetsRequest>\r\n  " +
                                                 "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                 "<MultiterminalConfigRequest>\r\n" +
                                                 "   <SendTLD Id=\"\" TldType=\"\" Data=\"\"/> \r\n" +
                                                 "  </MultiterminalConfigRequest>\r\n" +
                                                 "</NetsRequest>";
        #endregion

        #region MultiterminalConfigSendTLDResponse

        /// <summary>
        /// Path to SendTLD under the response wrapper.
        /// </summary>
        public const string XlsMultiterminalConfigSendTLDResponse = "NetsResponse/MultiterminalConfigResponse/SendTLD";

        /// <summary>
        /// Returns TldType and Data alongside Id and Status, all as attributes of SendTLD.
        /// </summary>
        public const string XmlMultiterminalSendTLDResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                 "<NetsResponse>\r\n  " +
                                                 "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                 "<MultiterminalConfigResponse>\r\n" +
                                                 "    <SendTLD Id=\"\" Status=\"\" TldType=\"\" Data=\"\"/> \r\n" +
                                                 "  </MultiterminalConfigResponse>\r\n" +
                                                 "</NetsResponse>";
        #endregion

        #endregion

        #region MULTITERMINAL RESPONSES

        #region MultiterminalConfigErrorResponse

        /// <summary>
        /// Selects MultiConfigError under the same response wrapper as the success responses;
        /// XlsMultiterminalConfigResponse matches both, so telling an error apart takes this longer
        /// path.
        /// </summary>
        public const string XlsMultiterminalConfigErrorResponse = "NetsResponse/MultiterminalConfigResponse/MultiConfigError";

        /// <summary>
        /// Error response with the Id and Status attribute pair also used by the AddNewTerminal and
        /// TestConnectionTerminal responses, on a differently named element.
        /// </summary>
        public const string XmlMultiterminalErrorResponse = "<?xml version=\"1.0\" encoding=\"UTF-8\"?> \r\n" +
                                                 "<NetsResponse>\r\n  " +
                                                 "<MessageHeader ECRID=\"\" TerminalID=\"\" VersionNumber=\"\"/> \r\n  " +
                                                 "<MultiterminalConfigResponse>\r\n" +
                                                 "    <MultiConfigError Id=\"\" Status=\"\"/> \r\n" +
                                                 "  </MultiterminalConfigResponse>\r\n" +
                                                 "</NetsResponse>";

        #endregion

        #endregion

        #endregion

    }
}
