SITE ""Roads""
UTIL ""Water""
