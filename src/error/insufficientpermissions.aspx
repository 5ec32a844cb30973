<html><body><p>You do not have permission to see this page.</p></body></html>
