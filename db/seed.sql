-- DraneRio start-up rows for a new install: one company, one user, the options and parameters the start reads.

-- == Session, users, companies, options, parameters (core and start-up) ==


-- == Other ==

