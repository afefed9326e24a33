using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Notification;

namespace Honeycomb.Core.Notification
{
    public static class NotificationLinkService
    {
        public const char HyperlinkDelimiter = '|';
        /// <summary>
        /// The expected markup is |keyword path:label|. The greedy groups split at the last colon
        /// in the link, so a path may itself contain colons.
        /// </summary>
        private static readonly string HyperlinkMarkupPattern = "\\|(\\w+) (.+):(.+)\\|";

        /// <summary>
        /// The produced markup matches HyperlinkMarkupPattern. A keyword with non-word characters,
        /// or a label containing '|', will not decode back.
        /// </summary>
        public static string Encode(string i_Keyword, string i_Path, string i_Label)
        {
            return string.Format("{0}{1} {2}:{3}{4}", HyperlinkDelimiter, i_Keyword, i_Path, i_Label, HyperlinkDelimiter);
        }

        /// <summary>
        ///     Break a string into segments where the hyperlinks are
        ///     separated.
        /// </summary>
        public static string[] Decode(string i_String)
        {
            var s_IsHyperlink = false;
            var s_Packets = new List<string>();
            var s_StringBuilder = new StringBuilder();

            foreach (var t_Char in i_String)
            {
                if (t_Char == HyperlinkDelimiter && !s_IsHyperlink)
                {
                    s_IsHyperlink = true;

                    if (s_StringBuilder.ToString().Length > 0) s_Packets.Add(s_StringBuilder.ToString());
                    s_StringBuilder.Clear();
                    s_StringBuilder.Append(t_Char);
                }
                else if (t_Char == HyperlinkDelimiter & s_IsHyperlink)
                {
                    s_StringBuilder.Append(t_Char);

                    if (s_StringBuilder.ToString().Length > 0) s_Packets.Add(s_StringBuilder.ToString());
                    s_StringBuilder.Clear();
                    s_IsHyperlink = false;
                }
                else
                {
                    s_StringBuilder.Append(t_Char);
                }
            }

            if (s_StringBuilder.Length > 0) s_Packets.Add(s_StringBuilder.ToString());

            return s_Packets.ToArray();
        }


        /// <summary>
        ///     Is there a keyword that doesn't currently have a hyperlink in any segment
        /// </summary>
        public static bool ContainsUnlinkedMatch(string i_String, string i_Keyword)
        {
            var s_DecodedPackets = Decode(i_String);
            // Matching is case-insensitive and skips segments that are already links; an empty
            // keyword matches any plain segment.
            return s_DecodedPackets.Where(i_S => !Contains(i_S)).Select(i_S => i_S.ToLowerInvariant().Contains(i_Keyword.ToLowerInvariant())).FirstOrDefault(i_B => i_B);
        }

        /// <summary>
        ///     Replace every case of a keyword in the segments that don't currently have a hyperlink
        /// </summary>
        public static string ReplaceUnlinkedMatch(string i_String, string i_Keyword, string i_EncodedString)
        {
            var s_DecodedPackets = Decode(i_String);

            var t_StringBuilder = new StringBuilder();
            for (var i = 0; i < s_DecodedPackets.Length; i++)
            {
                // Segments that are already links are left untouched so that links are never
                // nested.
                if (!Contains(s_DecodedPackets[i]) && s_DecodedPackets[i].ToLowerInvariant().Contains(i_Keyword.ToLowerInvariant()))
                {
                    // The keyword is escaped so it matches literally. In the replacement, '$'
                    // sequences in the encoded string are treated as substitution tokens.
                    s_DecodedPackets[i] = Regex.Replace(s_DecodedPackets[i], Regex.Escape(i_Keyword), i_EncodedString, RegexOptions.IgnoreCase);
                }
                t_StringBuilder.Append(s_DecodedPackets[i]);
            }

            return t_StringBuilder.ToString();
        }

        /// <summary>
        /// Returns keyword, path and label. On no match, all three are empty strings.
        /// </summary>
        public static Tuple<string, string, string> DecodeLink(string i_String)
        {
            var s_Regex = new Regex(HyperlinkMarkupPattern);
            var s_Match = s_Regex.Match(i_String);
            return new Tuple<string, string, string>(s_Match.Groups[1].Value, s_Match.Groups[2].Value, s_Match.Groups[3].Value);
        }

        public static bool Contains(string i_String) { return Regex.IsMatch(i_String, HyperlinkMarkupPattern); }


        /// <summary>
        ///     Check if the string contains the keyword - if not create a hyperlink to
        ///     service url
        ///     This method will detect only one keyword per packet - so if we have "ret" and "retention"
        ///     it will recognize only one, but finding "ret" will create "retention" in a second call
        ///     to thie function.
        /// </summary>
        public static void DetectSingleKeywordLinks(LinkCollection i_LinkCollection, string i_Keyword, string i_Path, string i_Label, INotificationLink i_NotificationLink)
        {
            // get all text in doubt
            if (ContainsUnlinkedMatch(i_LinkCollection.OriginalText, i_Keyword))
            {
                i_NotificationLink.Keyword = i_Keyword;
                i_NotificationLink.Path = i_Path;
                i_LinkCollection.Links.Add(i_NotificationLink);
                i_LinkCollection.OriginalText = ReplaceUnlinkedMatch(i_LinkCollection.OriginalText, i_Keyword, Encode(i_Keyword, i_Path, i_Label));
            }
        }


        /// <summary>
        ///     Check if the string contains the keyword - if not create a hyperlink to
        ///     the url with the keyword as the label.
        ///     This method will detect all keywords in the packets.
        /// </summary>
        public static void DetectSingleKeywordLinks(LinkCollection i_Packet, string i_Keyword, INotificationLink i_NotificationHyperlink)
        {
            var s_DecodedPackets = Decode(i_Packet.OriginalText);


            // second method - detect all required keywords
            if (s_DecodedPackets.Length <= i_Packet.Links.Count) return;
            foreach (var i_Decoded in s_DecodedPackets.Where(Contains).Select(DecodeLink).Where(i_DecodedLink => string.Compare(i_DecodedLink.Item1, i_Keyword, StringComparison.InvariantCultureIgnoreCase) == 0 && !i_Packet.Links.Exists(i_X => i_X.Keyword == i_DecodedLink.Item1)))
            {
                i_NotificationHyperlink.Keyword = i_Decoded.Item1;
                i_NotificationHyperlink.Path = i_Decoded.Item2;
                i_Packet.Links.Add(i_NotificationHyperlink);
            }
        }

        /// <summary>
        /// Each injector gets its own collection over the original text. Only collections that
        /// gained links are added to the shared bag, which allows concurrent callers.
        /// </summary>
        public static void DetectAdapterLinks(IEnumerable<IAdapter> i_Injectors, string i_String, INotification i_Notification, ConcurrentBag<LinkCollection> i_ConcurrentBag)
        {
            foreach (var i_Key in i_Injectors.OfType<INotificationLinkInjector>())
            {
                var s_Normal = new LinkCollection {OriginalText = i_String, Notification = i_Notification};

                i_Key.DetectLinks(s_Normal);
                // add only if something useful
                if (s_Normal.Links.Any())
                {
                    i_ConcurrentBag.Add(s_Normal);
                }
            }
        }
    }
}
