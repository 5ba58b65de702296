/*
 * Maps each KeyWords.Value to a section class, found by reflection in the executing assembly, and
 * builds section objects from word lists. The lookup table is built once when the type is
 * initialized. Keyword values without a matching class map to a null type, and ProcessWords then
 * falls back to a plain SectionBase. A matched class must offer a constructor taking the keyword
 * value and the word list, because Activator.CreateInstance passes exactly those two arguments.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using ASAP2Lib.Sections;

namespace ASAP2Lib
{
  public static class SectionHelper
  {
    /// <summary>
    /// Namespace-qualified prefix of section classes; for KEY_MEASUREMENT the short word
    /// MEASUREMENT is appended, giving ASAP2Lib.Sections.T_MEASUREMENT.
    /// </summary>
    public static string CommonPrefix = "ASAP2Lib.Sections.T_";

    private class KeyWordTranslation
    {
      public KeyWords.Value key_word_value { get; set; }
      public string short_key_word { get; set; }
      public Type class_name { get; set; }
    }

    private class KeyWordTranslationDictionary : Dictionary<KeyWords.Value, KeyWordTranslation> { }; // tells how to create classes

    /// <summary>
    /// get the class type for each key word to facilitate the verbose sections in A2L
    /// </summary>
    /// <returns>The translation per key word.</returns>
    private static KeyWordTranslationDictionary create_key_word_cls_translations()
    {
      var r_translations = new KeyWordTranslationDictionary();
      var l_assembly = Assembly.GetExecutingAssembly();

      foreach (KeyWords.Value key_word_value in Enum.GetValues(typeof(KeyWords.Value)))
      {
        // __NOT_VALID__ has no KEY_ prefix to strip, so it is stored with an empty short word and
        // a null type, which makes lookups fall back to a plain SectionBase.
        if (key_word_value == KeyWords.Value.__NOT_VALID__)
        {
          var translation = new KeyWordTranslation { key_word_value = key_word_value, short_key_word = "", class_name = null };
          r_translations.Add(key_word_value, translation);
          continue;
        }

        string l_short_key_word = key_word_value.ToString().Remove(0, KeyWords.PrefixLength);
        string l_class_name = SectionHelper.CommonPrefix + l_short_key_word;
        // Assembly.GetType returns null when no class has this name, which leaves a null type for
        // the keyword.
        Type s = l_assembly.GetType(l_class_name);

        var trans = new KeyWordTranslation { key_word_value = key_word_value, short_key_word = l_short_key_word, class_name = s };
        r_translations.Add(key_word_value, trans);
      }
      return r_translations;
    }

    /// <summary>
    /// holds the translation per key word
    /// </summary>
    private static KeyWordTranslationDictionary g_key_word_cls_translations = create_key_word_cls_translations();

    public static T__A2L_FILE ProcessWords(List<string> words)
    {

      // The loop covers only the values -1 and 0: __NOT_VALID__ has a null type and is skipped,
      // and KEY__A2L_FILE then yields the T__A2L_FILE instance. Null is returned only when that
      // class is absent.
      for (int i = 0; i <= (int)KeyWords.Value.KEY__A2L_FILE; i++)
      {
        var key_word_value = (KeyWords.Value)i;

        Type s = g_key_word_cls_translations[key_word_value].class_name;

        if (s == null) continue;

        return (T__A2L_FILE)Activator.CreateInstance(s, key_word_value, words);

      }

      return null;
    }

    public static ISectionBase ProcessWords(KeyWords.Value key_word_value, List<string> words)
    {
      // The indexer throws KeyNotFoundException for a value that is not a declared enum member,
      // because the table holds only those.
      var t = g_key_word_cls_translations[key_word_value].class_name;

      if (t == null)
      {
        return new SectionBase(key_word_value);
      }

      return (ISectionBase)Activator.CreateInstance(t, key_word_value, words);
      

    }



  } // end of static class SectionHelper

}
