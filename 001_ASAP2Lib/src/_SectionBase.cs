/*
 * Parses a flat list of A2L words into a tree of sections. The constructor that takes words first
 * removes every /begin ... /end block as a sub-section, then splits the remaining words at each
 * known keyword into flat sub-sections. Words before the first keyword stay in _unprocessed_items,
 * from which derived classes take positional parameters through ProcessParams. Sub-sections are
 * built by SectionHelper.ProcessWords, which calls back into these constructors, so parsing
 * recurses through nested blocks. GetParam and GetList later look up sub-sections by their class
 * type.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using System;


namespace ASAP2Lib
{
  public class SectionBase : IEquatable<SectionBase>, ISectionBase
  {

    #region Properties
    public KeyWords.Value KeyWordValueId { get; set; } // set by specialized child class
    public string KeyWordValueText { get; set; }
    public List<string> Params { get; set; }

    [JsonIgnore]
    public string Ident
    {
      get
      {
        // The first parameter serves as the identifier; the result is an empty string when no
        // parameters were read.
        if (Params.Count > 0)
        {
          return Params[0];
        }
        return "";
      }
    }
    public SectionBaseCollection SubSections { get; set; }

    [JsonIgnore]
    public KeyWords.Value Value { get { return KeyWordValueId; } }

    /// <summary>
    /// Sorted by enum value; each keyword maps to its text without the KEY_ prefix, and members
    /// without that prefix keep their full name.
    /// </summary>
    protected static readonly SortedDictionary<KeyWords.Value, string> KeyWordOrderedDictionaryNames =
      new SortedDictionary<KeyWords.Value, string>(Enum.GetValues(typeof(KeyWords.Value)).Cast<KeyWords.Value>().ToDictionary(v => v, KeyWords.Get));
    #endregion

    #region Operations
    /// <summary>
    /// Derived classes return true to skip all parsing. The call comes from the base constructor,
    /// before the derived constructor body has run.
    /// </summary>
    public virtual bool SkipParams()
    {
      return false;
    }

    public SectionBase(KeyWords.Value key_word_value)
    {
      KeyWordValueId = key_word_value;
      KeyWordValueText = KeyWordValueId.ToString();
      Params = new List<string>();
      SubSections = new SectionBaseCollection();
      _unprocessed_items = new List<string>();
    }

    public SectionBase(KeyWords.Value key_word_value, List<string> words)
    {
      KeyWordValueId = key_word_value;
      KeyWordValueText = KeyWordValueId.ToString();
      Params = new List<string>();

      // When skipping, the words are discarded: there are no sub-sections and no unprocessed
      // items.
      if (SkipParams())
      {
        SubSections = new SectionBaseCollection();
        _unprocessed_items = new List<string>();
        return;
      }

      // Delimited blocks are cut out of the caller's list first, so the keyword scan below never
      // sees their contents.
      SubSections = _parse_delimited_sub_sections(ref words);
      _unprocessed_items = new List<string>(words);
      // process_words trims _unprocessed_items to the words that come before the first keyword.
      SubSections.AddRange(process_words(ref _unprocessed_items));
    }

    /// <summary>
    /// Each recognized keyword collects the plain words after it, up to the next keyword. For [a,
    /// b, NUMBER, 3, FORMAT, x] it builds NUMBER with [3] and FORMAT with [x], then cuts words down
    /// to [a, b].
    /// </summary>
    private static SectionBaseCollection process_words(ref List<string> words)
    {
      SectionBaseCollection r_sections = new SectionBaseCollection();
      var pending_key_word = KeyWords.Value.__NOT_VALID__;
      var values = new List<string>();

      int last_section_index = -1;

      for (int i = 0; i < words.Count; ++i)
      {
        KeyWords.Value kw = KeyWords.GetValue(words[i]);

        if (kw != KeyWords.Value.__NOT_VALID__)
        {
          if (pending_key_word != KeyWords.Value.__NOT_VALID__)
          {
            var section = SectionHelper.ProcessWords(pending_key_word, values);
            r_sections.Add(section);
          }
          else
          {
            // Only the first keyword's position is recorded; that position is where the cut
            // starts.
            last_section_index = i;
          }
          pending_key_word = kw;
          values.Clear();
        }
        else
        {
          values.Add(words[i]);
        }
      }
      if (pending_key_word != KeyWords.Value.__NOT_VALID__)
      {
        var section = SectionHelper.ProcessWords(pending_key_word, values);
        r_sections.Add(section);
      }

      // When no keyword was found, the word list stays untouched.
      if (last_section_index >= 0)
      {
        // remove all elements which are already processed
        words.RemoveRange(last_section_index, words.Count - last_section_index);
      }

      return r_sections;
    }

    /// <summary>
    /// For [/begin, UNIT, u, /end, UNIT, z], it finds UNIT preceded by /end at index 4 and builds
    /// UNIT from the slice [u]. It then removes indexes 0 to 4, leaving [z]. Inner blocks with
    /// other keywords stay in the slice and are parsed by the sub-section's own constructor.
    /// </summary>
    public static SectionBaseCollection _parse_delimited_sub_sections(ref List<string> words)
    {
      // initialize sub_sections
      var sub_sections = new SectionBaseCollection();

      int i = 0;

      while ((i = words.IndexOf(KeyWords.STR_BEGIN, i)) != -1)
      {
        int begin_index = i;
        int j = 0;

        bool has_end = false;

        string key_word_text = words[++i];
        KeyWords.Value kw = KeyWords.GetValue(key_word_text);

        int k = i++;

        while (!has_end && k != -1)
        {
          k = words.IndexOf(key_word_text, k + 1);
          if (k != -1)
          {
            j = k - 1;

            if (words[j] == KeyWords.STR_END)
            {
              has_end = true;
            }
          }
        }

        if (!has_end)
        {
          // An unmatched /begin aborts the whole parse.
          throw (new Exception("Closing keyword for /begin not found."));
        }

        int l_nr_items = j - i;

        var section = SectionHelper.ProcessWords(kw, words.Skip(i).Take(l_nr_items).Select(x => x).ToList());
        sub_sections.Add(section);

        l_nr_items = k - begin_index + 1;

        words.RemoveRange(begin_index, l_nr_items);

        // The search restarts at the cut position, because the words after it have shifted left.
        i = begin_index;
      }

      return sub_sections;
    }

    /// <summary>
    /// Moves the first N unprocessed words into Params, where N is the member count of enum T, so T
    /// acts as a list of parameter positions. It throws when fewer than N words remain, and a
    /// second call consumes the next N words.
    /// </summary>
    protected void ProcessParams<T>()
    {
      Params.Clear();

      int l_expcted_items = Enum.GetValues(typeof(T)).Length;

      if (_unprocessed_items.Count < l_expcted_items)
      {
        throw (new Exception("_unprocessed_items.Count < l_expcted_items"));
      }

      Params.AddRange(_unprocessed_items.GetRange(0, l_expcted_items));
      _unprocessed_items.RemoveRange(0, l_expcted_items);
    }


    /// <summary>
    /// Matches sub-sections whose keyword equals T's class name with KEY_ in place of the class
    /// prefix, for example T_UNIT to KEY_UNIT. Unless ident is blank, the first parameter must also
    /// equal ident. Returns the default when nothing matches.
    /// </summary>
    protected T GetParam<T>(string ident)
    {

      string l_sec_name = KeyWords.GetString<T>();

      return SubSections.Where(
        x =>
        {
          var v = x.KeyWordValueId;

          if (v.ToString() == l_sec_name)
          {
            if (ident.Trim().Length > 0)
            {
              return x.Params[0] == ident;
            }

            return true;
          }

          return false;

        }

        ).Select(x => (T)x).FirstOrDefault();

    }

    protected T GetParam<T>()
    {
      string l_sec_name = KeyWords.GetString<T>();

      return SubSections.Where(x => x.KeyWordValueId.ToString() == l_sec_name).Select(x => (T)x).FirstOrDefault();

    }

    protected List<T> GetList<T>()
    {
      string l_sec_name = KeyWords.GetString<T>();

      // All matches are returned in document order; the list is empty when none match.
      return SubSections.Where(x => x.KeyWordValueId.ToString() == l_sec_name).Select(x => (T)x).ToList<T>();
    }


    public string GetClassTypeKeyWord()
    {
      string s = GetType().ToString();
      // A plain SectionBase lies outside ASAP2Lib.Sections and gets an empty string here.
      if (!s.StartsWith(SectionHelper.CommonPrefix))
      {
        return "";
      }
      s = s.Remove(0, SectionHelper.CommonPrefix.Length);
      return s;
    }


    /// <summary>
    /// Sub-sections and the keyword value are ignored: two sections are equal when they share a
    /// class and have the same parameters in the same order.
    /// </summary>
    public bool Equals(SectionBase other)
    {
      if (GetClassTypeKeyWord() != other.GetClassTypeKeyWord())
      {
        return false;
      }

      if (Params.Count != other.Params.Count)
      {
        return false;
      }

      for (int i = 0; i <= Params.Count - 1; i++)
      {
        if (this.Params[i] != other.Params[i])
        {
          return false;
        }
      }
      return true;
    }

    #endregion

    /// <summary>
    /// Words left after sub-section extraction; the constructor fills this list and ProcessParams
    /// consumes it from the front.
    /// </summary>
    protected List<string> _unprocessed_items;

  } // end of SectionBase

  public class SectionBaseCollection : List<ISectionBase>
  {
    public SectionBaseCollection()
    {

    }


  } // end of SectionBaseCollection

}
